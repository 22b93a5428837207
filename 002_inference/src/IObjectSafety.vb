Imports System.Runtime.InteropServices

''' <summary>
''' The COM interface a web-page host queries to ask whether the engine control is safe for
''' scripting and for initializing.
''' </summary>
<ComImport(), Guid("CB5BDC81-93C1-11CF-8F20-00805F2CD064"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
Public Interface IObjectSafety
    <PreserveSig()> _
    Function GetInterfaceSafetyOptions(ByRef riid As System.Guid, ByRef pdwSupportedOptions As Integer, ByRef pdwEnabledOptions As Integer) As Integer
    <PreserveSig()> _
    Function SetInterfaceSafetyOptions(ByRef riid As System.Guid, ByVal dwOptionsSetMask As Integer, ByVal dwEnabledOptions As Integer) As Integer
End Interface
