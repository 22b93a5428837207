Namespace JalneTec
''' <summary>
''' Zoom for forms, in the way ClassReSizeUC does it for user controls: recordOriginalSizes keeps
''' a form's and its controls' sizes, places and fonts by name; resizeForm rescales them by
''' currentZoomsize. A user control's own children are left to it (engine.changesize).
''' </summary>
Public Class ClassReSize
    Structure originalType
        Dim width As Integer
        Dim height As Integer
        Dim top As Integer
        Dim left As Integer
        Dim fontSize As Single
    End Structure

    Public originalSizes As New Dictionary(Of String, originalType)

    Public Sub recordOriginalSizes(ByRef f As Form)
        originalSizes.Clear()
        recordControl(f)
    End Sub

    Private Sub recordControl(ByVal c As Control)
        Dim o As originalType
        o.width = c.Width
        o.height = c.Height
        o.top = c.Top
        o.left = c.Left
        o.fontSize = c.Font.Size
        originalSizes(c.Name) = o
        If TypeOf c Is UserControl Then Exit Sub
        For Each child As Control In c.Controls
            recordControl(child)
        Next
    End Sub

    Public Sub resizeForm(ByRef f As Form)
        On Error GoTo Err
        resizeControl(f)
        topForm.Width = CInt(800.0F * currentZoomsize)
        topForm.Height = CInt(600.0F * currentZoomsize)
        previousZoomsize = currentZoomsize
        Exit Sub
Err:
        MsgBox("ClassReSize:resizeForm::" & Err.Description)
    End Sub

    Private Sub resizeControl(ByVal c As Control)
        Dim o As originalType
        If Not originalSizes.TryGetValue(c.Name, o) Then Exit Sub
        c.Font = New Font(c.Font.FontFamily, o.fontSize * currentZoomsize, c.Font.Style)
        c.Width = CInt(o.width * currentZoomsize)
        c.Height = CInt(o.height * currentZoomsize)
        If Not TypeOf c Is Form Then
            c.Left = CInt(o.left * currentZoomsize)
            c.Top = CInt(o.top * currentZoomsize)
        End If
        If TypeOf c Is UserControl Then Exit Sub
        For Each child As Control In c.Controls
            resizeControl(child)
        Next
    End Sub
End Class
End Namespace
