''' <summary>
''' Value types of an attribute (attribute.valueType). text and number share the codes that
''' ClassParser writes: 1 discrete, 3 numeric; every code above 2 is numeric.
''' </summary>
Public Enum dataType
    text = 1
    number = 3
    [date] = 6
    time = 7
End Enum
