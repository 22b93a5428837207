Option Explicit On
Imports System.Windows.Forms

Public Class ClassReSizeUC
    ''' <summary>
    ''' One entry per nested control, matched back to live controls by name only.
    ''' </summary>
    Structure subControlType
        Dim accessibleName As String
        Dim subControlName As String
        Dim width As Integer
        Dim height As Integer
        Dim top As Integer
        Dim left As Integer
        Dim fontSize As Single
    End Structure
    ''' <summary>
    ''' One record per screen: slot 0 holds the control passed to recordOriginalSizes, and later
    ''' slots hold other UserControls. The arrays from widths to fontSizes run in parallel, indexed
    ''' by top-level child position, while subControls is a flat list of all deeper controls.
    ''' </summary>
    Structure originalType
        Dim formName As String
        Dim width As Integer
        Dim height As Integer
        Dim top As Integer
        Dim left As Integer
        Dim fontSize As Single

        Dim widths() As Integer
        Dim heights() As Integer
        Dim tops() As Integer
        Dim lefts() As Integer

        Dim controlNames() As String
        Dim fontSizes() As Single

        Dim subControls() As subControlType
    End Structure

    Public originalSizes() As originalType

    Private Sub reSizeSubControls(ByRef c As Control, ByVal targetIndex As Integer, ByVal startingIndex As Integer)
        'scale the subcontrols after scaling the container object/control 
        Dim foundHere As Integer
        ' Any error shows a message and stops, leaving the remaining controls at their old size.
        On Error GoTo Err

        ' These panels are only scrolled back and adjusted. Their children are not matched by name
        ' or recursed into.
        If c.Name = "questionPanel" Or c.Name = "factPanel" Or c.Name = "NotAnsweredPanel" Or c.Name = "conclusionPanel" Or c.Name = "explainPanel" Then
            'reset scrollbar to top left corner
            Dim cP As Panel
            ' Each listed name must belong to a Panel; any other type raises an error into the
            ' handler.
            cP = c
            ' Child positions in a scrolled panel are offset by the scroll amount; setting both
            ' scroll values to 0 removes that offset.
            cP.VerticalScroll.Value = 0
            cP.HorizontalScroll.Value = 0
            'now check sizing has been managed correctly
            Dim lP As Integer
            For lP = 0 To c.Controls.Count - 1
                Dim cn As Control
                cn = c.Controls(lP)
                If c.Name = "conclusionPanel" Then
                    If (InStr(cn.Name, "conclusionText", CompareMethod.Text)) > 0 Then
                        ' Fixed base size scaled by zoom, so at zoom 1.2 this gives 271 by 192.
                        cn.Width = 226 * currentZoomsize
                        cn.Height = 160 * currentZoomsize
                        cn.Left = 0
                    End If
                Else
                    If c.Name = "explainPanel" Then
                        ' Fills the panel less 5 pixels each way, using the panel size already set
                        ' for this zoom.
                        cn.Width = c.Width - 5
                        cn.Height = c.Height - 5
                    End If
                End If
            Next
            Exit Sub
        End If

        Dim i As Integer
        For i = 0 To c.Controls.Count - 1
            ' find the appropriate object/control from the subcontrols
            Dim found As Boolean
            found = False
            Dim j As Integer
            For j = 0 To UBound(originalSizes(targetIndex).subControls)
                ' There is no Exit For, so with duplicate names the last recorded entry is the one
                ' applied.
                ' A spare slot has no name at all (Nothing), so it matches no control.
                If c.Controls(i).Name = originalSizes(targetIndex).subControls(j).subControlName And originalSizes(targetIndex).subControls(j).subControlName IsNot Nothing Then
                    foundHere = j
                    found = True
                End If
            Next
            If Not found Then
                ' no identical match found
            Else
                ' now scale that control/object 
                c.Controls(i).Width = originalSizes(targetIndex).subControls(foundHere).width * currentZoomsize
                c.Controls(i).Height = originalSizes(targetIndex).subControls(foundHere).height * currentZoomsize
                c.Controls(i).Left = originalSizes(targetIndex).subControls(foundHere).left * currentZoomsize
                c.Controls(i).Top = originalSizes(targetIndex).subControls(foundHere).top * currentZoomsize
                startingIndex = startingIndex + 1
            End If
            'NOW scale any picture contained in subcontrols
            If InStr(UCase(c.Controls(i).ToString), ".PICTUREBOX", CompareMethod.Text) > 0 Then
                reSizePicture(c.Controls(i))
            End If
            ' and then recurse down all containers and children too
            If c.Controls(i).Controls.Count > 0 Then
                reSizeSubControls(c.Controls(i), targetIndex, startingIndex)
            End If

        Next

        Exit Sub
Err:
        MsgBox("ClassReSize:ReSizeSubControls::" & Err.Description)
    End Sub

    Private Sub reSizePicture(ByRef controlObject As Control)
        Dim tempPicture As PictureBox
        tempPicture = controlObject
        'copy the original image
        Dim sourceBitMap As Bitmap
        Dim destBitMap As Bitmap
        Dim graph As Graphics
        Try
            ' This scales the first image, kept in Tag, so a zoom does not resample an earlier
            ' result. A PictureBox with no image fails here and keeps its image.
            If tempPicture.Tag Is Nothing Then tempPicture.Tag = tempPicture.Image
            sourceBitMap = New Bitmap(CType(tempPicture.Tag, Image))
            destBitMap = New Bitmap(controlObject.Width, controlObject.Height)
            'create resized version of this image

            graph = Graphics.FromImage(destBitMap)

            'draw the resized image in memory
            graph.DrawImage(sourceBitMap, 0, 0, destBitMap.Width + 1, destBitMap.Height + 1)
            graph.Dispose()
            sourceBitMap.Dispose()

            'reset image source to the resized image; an earlier resized copy is released
            Dim oldImage As Image = tempPicture.Image
            tempPicture.Image = destBitMap
            If oldImage IsNot tempPicture.Tag Then oldImage.Dispose()


        Catch ex2 As Exception

        End Try
    End Sub
    Public Sub resizeControl(ByRef f As UserControl, ByVal topControl As Boolean, ByRef meTop As UserControl)
        Dim c As Object = Nothing
        Dim i As Integer
        On Error GoTo Err
        Dim foundForm As Boolean
        foundForm = False
        Dim index As Integer
        Dim correction(1) As Single
        Dim right As Integer
        Dim top As Integer
        correction(0) = 0 'temp for mousetracking errors
        correction(1) = 0 'temp for mousetracking errors
        If (currentZoomsize < 0.81) Then
            correction(0) = 10 'temp for mousetracking errors
            correction(1) = 8 'temp for mousetracking errors
        End If
        ' Every screen except the engine is sized through its grandparent; a screen with no parent
        ' is left unchanged.
        If f.Name <> "engine" Then

            If f.Parent Is Nothing Then
                Exit Sub
            Else
                c = f.Parent.Parent
            End If

        Else
            c = f
        End If

        If topControl Then

            Dim zr As Integer
            Dim zt As Integer

            ' Centre of the recorded area. It is compared below with the current centre so that
            ' any move made since recording is kept.
            zr = originalSizes(0).left + Int(0.5 * originalSizes(0).width) 'x on right hand side
            zt = originalSizes(0).top + Int(0.5 * originalSizes(0).height)
            'so keep the x same as average of parents right and lefts .
            ' "let original size ox+0.5owidth = newleft + 0.5 newwidth
            ' newleft = left + 0.5 owidth -0.5 newwidth
            right = c.Left + Int(0.5 * c.Width)
            'maintain topforms 'middle' across the screen horizontally
            top = c.Top + Int(0.5 * c.Height)
            ' Below zoom 0.81 the corrections add 8 pixels of width and 10 of height. At zoom 0.8
            ' a recorded width of 746 becomes 596.8 + 8, rounded to 605.
            c.Width = (originalSizes(0).width * currentZoomsize) + correction(1)
            c.Height = (originalSizes(0).height * currentZoomsize) + correction(0)
            ' zooming out will show things like the Bott0m dialog!
            If currentZoomsize = 1 Then
                c.Top = originalSizes(0).top
                c.Left = originalSizes(0).left
            Else
                Dim reduce As Single
                reduce = (originalSizes(0).height)
                ' This is half the growth. With height 500 and zoom 1.2, reduce is 0.5 * (600 -
                ' 500) = 50, which moves the top up 50 so the centre stays put. A zoom below 1
                ' gives a negative value and moves it down.
                reduce = 0.5 * ((reduce * currentZoomsize) - reduce)
                c.Top = originalSizes(0).top - (Int(reduce)) + (top - zt)
                If c.Top < 0 Then
                    c.Top = 0
                End If
                reduce = (originalSizes(0).width)
                reduce = 0.5 * ((reduce * currentZoomsize) - reduce)
                c.Left = originalSizes(0).left - (Int(reduce)) + (right - zr)
                If c.Left < 0 Then
                    c.Left = 0
                End If
                ' For any zoom other than 1 the container always ends at 0,0, whatever position
                ' was worked out above.
                c.Top = 0
                c.Left = 0
            End If
            ' Now RESIZE CONTROLS WITHIN THE parentform fully occupying it
            Dim xu As Integer
            If c.Controls.Count > 1 Then
                For xu = 0 To c.Controls.Count - 1

                    ' The recorded arrays are indexed by child position. The child collection must
                    ' be in the same order as when recordOriginalSizes ran, and must have no more
                    ' children than were recorded.
                    c.Controls(xu).Width = originalSizes(0).widths(xu) * currentZoomsize
                    c.Controls(xu).Height = originalSizes(0).heights(xu) * currentZoomsize
                    c.Controls(xu).Left = originalSizes(0).lefts(xu) * currentZoomsize
                    c.Controls(xu).Top = originalSizes(0).tops(xu) * currentZoomsize

                    'AND  recurse down any controls/subcontrols and their subcontrols etc... of these top level controls

                    If c.Controls(xu).Controls.Count > 0 Then
                        reSizeSubControls(c.Controls(xu), 0, 0)
                    End If
                Next
            End If

            'set parentform to exact same size as container object/control
            If c.Parent IsNot Nothing Then
                ' Fixed base sizes, so at zoom 1.2 the parent becomes 895 by 600.
                c.Parent.Width = 746 * currentZoomsize
                c.Parent.Height = 500 * currentZoomsize

            End If

            If Not meTop Is Nothing Then
                meTop.Height = 600 * currentZoomsize
                meTop.Width = 800 * currentZoomsize
            End If
        Else
            'set parentform to exact same size as container object/control
            If f.Parent IsNot Nothing Then
                f.Parent.Width = 746 * currentZoomsize
                f.Parent.Height = 500 * currentZoomsize
                f.Parent.Parent.Width = 752 * currentZoomsize
                f.Parent.Parent.Height = 506 * currentZoomsize
            End If
            If Not meTop Is Nothing Then
                meTop.Height = 506 * currentZoomsize
                meTop.Width = 752 * currentZoomsize
            End If
            '=================== BOTTOM FORMS =========================================


            For i = 1 To UBound(originalSizes)
                ' Names compare without case, and with duplicate names the last match wins.
                If UCase(originalSizes(i).formName) = UCase(f.Name) Then
                    index = i

                    foundForm = True
                End If
            Next
            If Not foundForm Then
                ' When no name matches, the screen is left as it is after the message.
                MsgBox("ReSizeFormError")
                Exit Sub
            End If
            'return all subcontrols to their default size
            f.Width = originalSizes(index).width * currentZoomsize
            f.Height = originalSizes(index).height * currentZoomsize
            For i = 0 To f.Controls.Count - 1
                f.Controls(i).Width = originalSizes(index).widths(i) * currentZoomsize
                f.Controls(i).Height = originalSizes(index).heights(i) * currentZoomsize
                f.Controls(i).Left = originalSizes(index).lefts(i) * currentZoomsize
                f.Controls(i).Top = originalSizes(index).tops(i) * currentZoomsize
                If InStr(UCase(f.Controls(i).ToString), ".PICTUREBOX", CompareMethod.Text) > 0 Then
                    reSizePicture(f.Controls(i))
                End If
                If f.Controls(i).Controls.Count > 0 Then
                    reSizeSubControls(f.Controls(i), index, 0)
                End If
            Next
        End If
        ' This is only reached when no error occurred, so getScaled divides by the zoom last
        ' applied in full.
        previousZoomsize = currentZoomsize
        Exit Sub
Err:
        MsgBox("ClassReSizeUC:ResizeControl::" & Err.Description)
    End Sub
    Public Function getChangeFont(ByRef cf As Font, ByVal targetIndex As Integer, ByVal mode As Integer, ByVal subIndex As Integer) As Font
        ' get the new font name and change the font for this control
        On Error GoTo Err
        Dim fontNewInt As Single
        'normally a control font will be part of the original sizes
        If InStr(UCase(cf.Name), "MICROSOFT") > 0 Then
            Return cf
        End If

        Dim newFontName As String
        If InStr(UCase(cf.Name), "COURIER") > 0 Then
            newFontName = "Courier New"
        Else
            newFontName = "Times New Roman"
        End If
        Dim newFontStyle As FontStyle
        If cf.Bold Then
            newFontStyle = FontStyle.Bold
        Else
            newFontStyle = FontStyle.Regular
        End If
        ' Italic without bold becomes Regular, and underline and strikeout are not carried over.
        If cf.Bold And cf.Italic Then
            newFontStyle = FontStyle.Bold Or FontStyle.Italic
        End If
        ' get the original font size of the control
        If mode = 0 Then
            fontNewInt = originalSizes(targetIndex).fontSize
        Else
            If mode = 1 Then
                'original filename of form would have been stored in the subcontrols structure so don notreally need subindex)
                If subIndex < 0 Then
                    fontNewInt = 9.75
                Else
                    fontNewInt = originalSizes(targetIndex).fontSizes(subIndex)
                End If

            Else
                fontNewInt = originalSizes(targetIndex).subControls(subIndex).fontSize
            End If
        End If

        Dim fontNewSize As Single
        If currentZoomsize < 0.81 Then
            fontNewSize = 8.5
        Else
            ' Original sizes snap to fixed steps per zoom band; at zoom 1.15 an 11 point font
            ' becomes 14.25. Sizes of 16 or more are kept between zoom 0.81 and 1.1, and sizes of
            ' 18.1 or more are kept from zoom 1.1 up.
            If currentZoomsize < 1.1 Then
                If fontNewInt < 10 Then
                    fontNewSize = 9.75
                Else
                    If fontNewInt < 12.1 Then
                        fontNewSize = 12
                    Else
                        If fontNewInt < 14.3 Then
                            fontNewSize = 14.25
                        Else
                            If fontNewInt < 16 Then
                                fontNewSize = 15.75
                            Else
                                fontNewSize = fontNewInt
                            End If

                        End If

                    End If

                End If

            Else
                If currentZoomsize < 1.21 Then

                    If fontNewInt < 10 Then
                        fontNewSize = 12
                    Else
                        If fontNewInt < 16 Then
                            fontNewSize = 14.25
                        Else
                            If fontNewInt < 18.1 Then
                                fontNewSize = 15.75
                            Else
                                fontNewSize = fontNewInt
                            End If

                        End If

                    End If

                Else
                    If fontNewInt < 10 Then
                        fontNewSize = 14.25
                    Else
                        If fontNewInt < 12.1 Then
                            fontNewSize = 15.75
                        Else
                            If fontNewInt < 15 Then
                                fontNewSize = 15.75
                            Else
                                If fontNewInt < 18.1 Then
                                    fontNewSize = 18
                                Else
                                    fontNewSize = fontNewInt
                                End If


                            End If
                        End If
                    End If
                End If
            End If
        End If

        Dim newFont As New Font(newFontName, fontNewSize, newFontStyle)

        getChangeFont = newFont
        Exit Function
' After an error the message is shown and the function returns Nothing.
Err:
        MsgBox("ClassResize:GetChangeFont::" & Err.Description)
        Exit Function
    End Function
    Private Function getScaled(ByVal x As Integer) As Integer
        Dim scaledX As Single
        ' Undoes the last zoom and then applies the new one: 120 at previous zoom 1.2 becomes 100,
        ' then 80 at zoom 0.8.
        scaledX = x / previousZoomsize ' back to original
        scaledX = scaledX * currentZoomsize 'scale to this zoomsize
        getScaled = Int(scaledX) 'return the scaled integer only
    End Function
    ''' <summary>
    ''' Appends the direct children of c to the screen's nested list and then recurses, so each
    ''' child is stored before its own children.
    ''' </summary>
    Private Sub recurseControls(ByRef c As Control, ByVal targetIndex As Integer)
        On Error GoTo Err
        'work out how many subcontrols already have been recorded for the current form(tindex)
        Dim currentCount As Integer ' the number of subControls already stored
        If originalSizes(targetIndex).subControls Is Nothing Then
            currentCount = 0
        Else
            currentCount = UBound(originalSizes(targetIndex).subControls)
        End If
        ' how many sub controls does the c control have
        Dim newCount As Integer = c.Controls.Count
        Dim oldIndex As Integer
        ' A missing list, and the one unnamed slot made for a screen, count as empty, so writing
        ' starts at slot 0.
        If originalSizes(targetIndex).subControls Is Nothing OrElse (currentCount = 0 And originalSizes(targetIndex).subControls(0).subControlName Is Nothing) Then
            oldIndex = 0
            ReDim Preserve originalSizes(targetIndex).subControls(currentCount + newCount - 1)
        Else
            ' Growing a non-empty list leaves one spare slot. With upper bound 4 and three new
            ' controls the array becomes 0..8, entries go to 5, 6 and 7, and 8 stays empty until
            ' the next call starts at 9.
            ReDim Preserve originalSizes(targetIndex).subControls(currentCount + newCount + 1)
            oldIndex = currentCount + 1
        End If
        Dim i As Integer
        'should store the new control's subcontrol details and recurse for any subcontrol with more nested controls
        For i = 0 To c.Controls.Count - 1
            originalSizes(targetIndex).subControls(oldIndex + i).width = c.Controls(i).Width
            originalSizes(targetIndex).subControls(oldIndex + i).height = c.Controls(i).Height
            originalSizes(targetIndex).subControls(oldIndex + i).top = c.Controls(i).Top
            originalSizes(targetIndex).subControls(oldIndex + i).left = c.Controls(i).Left
            originalSizes(targetIndex).subControls(oldIndex + i).subControlName = c.Controls(i).Name
            originalSizes(targetIndex).subControls(oldIndex + i).fontSize = c.Controls(i).Font.Size
            If c.Controls(i).Controls.Count > 0 Then
                recurseControls(c.Controls(i), targetIndex)
            End If
        Next
        Exit Sub
Err:
        MsgBox("ClassResize:recurseControls::" & Err.Description)

    End Sub
    Public Sub recordOriginalSizes(ByRef tF As UserControl)
        ' store main objects current sizes
        originalSizesloaded = True
        ReDim originalSizes(0)
        originalSizes(0).width = tF.Width
        originalSizes(0).height = tF.Height
        originalSizes(0).left = tF.Left
        originalSizes(0).top = tF.Top
        originalSizes(0).widths = New Integer(tF.Controls.Count - 1) {}
        originalSizes(0).heights = New Integer(tF.Controls.Count - 1) {}
        originalSizes(0).lefts = New Integer(tF.Controls.Count - 1) {}
        originalSizes(0).tops = New Integer(tF.Controls.Count - 1) {}
        originalSizes(0).fontSizes = New Single(tF.Controls.Count - 1) {}
        originalSizes(0).controlNames = New String(tF.Controls.Count - 1) {}
        ' store those components sizes  -- this is just for the engine component 

        For q = 0 To tF.Controls.Count - 1
            originalSizes(0).widths(q) = tF.Controls(q).Width
            originalSizes(0).heights(q) = tF.Controls(q).Height
            originalSizes(0).lefts(q) = tF.Controls(q).Left
            originalSizes(0).tops(q) = tF.Controls(q).Top
            originalSizes(0).fontSizes(q) = tF.Controls(q).Font.Size
            originalSizes(0).controlNames(q) = tF.Controls(q).Name
            ' now do subcontrols if any
            If tF.Controls(q).Controls.Count > 0 Then
                recurseControls(tF.Controls(q), 0)
            End If
        Next
        'end store main and subobjects original sizes positions

        ' iterate and change all other UserControls:
        Dim formType As Type
        Dim lastIndex As Integer = 0
        For Each formType In tF.GetType().Assembly.GetTypes()
            ' Every type is tried. A type whose base is not exactly UserControl, or that fails to
            ' construct, is skipped through the empty Catch and gets no slot.
            If Not formType Is Nothing And formType.Name <> "IFilter" And formType.Name <> "IClassFactory" Then
                Try
                    If formType.BaseType.ToString = "System.Windows.Forms.UserControl" Then
                        Dim NewForm As UserControl = Activator.CreateInstance(formType)
                        ' An unnamed instance takes its type name, shown in a message box, so the
                        ' name search in resizeControl can match it.
                        If Len(NewForm.Name) = 0 Then
                            NewForm.Name = formType.Name
                            MsgBox(NewForm.Name)
                        End If
                        ' The top form gets no slot; every other screen takes slots from 1 upward
                        ' in type order.
                        If UCase(NewForm.Name) <> UCase("topForm") Then
                            lastIndex += 1
                            ReDim Preserve originalSizes(lastIndex)
                            originalSizes(lastIndex).formName = NewForm.Name
                            ' Left and top are not stored for these screens, so they stay 0.
                            originalSizes(lastIndex).height = NewForm.Height
                            originalSizes(lastIndex).width = NewForm.Width
                            originalSizes(lastIndex).fontSize = NewForm.Font.Size

                            originalSizes(lastIndex).widths = New Integer(NewForm.Controls.Count - 1) {}
                            originalSizes(lastIndex).heights = New Integer(NewForm.Controls.Count - 1) {}
                            originalSizes(lastIndex).lefts = New Integer(NewForm.Controls.Count - 1) {}
                            originalSizes(lastIndex).tops = New Integer(NewForm.Controls.Count - 1) {}
                            ' One empty slot is made so the first recurseControls call for this
                            ' screen sees upper bound 0 and starts writing at slot 0.
                            ReDim originalSizes(lastIndex).subControls(0)

                            originalSizes(lastIndex).controlNames = New String(NewForm.Controls.Count - 1) {}
                            originalSizes(lastIndex).fontSizes = New Single(NewForm.Controls.Count - 1) {}
                            'store this new UserControl's original sizes and subcontrols sizes too
                            For q = 0 To NewForm.Controls.Count - 1
                                originalSizes(lastIndex).widths(q) = NewForm.Controls(q).Width
                                originalSizes(lastIndex).heights(q) = NewForm.Controls(q).Height
                                originalSizes(lastIndex).tops(q) = NewForm.Controls(q).Top
                                originalSizes(lastIndex).lefts(q) = NewForm.Controls(q).Left
                                originalSizes(lastIndex).controlNames(q) = NewForm.Controls(q).Name
                                originalSizes(lastIndex).fontSizes(q) = NewForm.Controls(q).Font.Size
                                'now do subcontrols if any
                                If (NewForm.Controls(q).Controls.Count > 0) Then
                                    recurseControls(NewForm.Controls(q), lastIndex)
                                End If
                            Next
                            NewForm.Dispose()
                            NewForm = Nothing
                        End If
                    End If
                Catch
                End Try
            End If
        Next
    End Sub
End Class
