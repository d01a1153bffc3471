''' <summary>Builds keypads of MicroLabel keys and types their keys into controls.</summary>
Friend Module KeyPad
    ''' <summary>One string per row, keys split by spaces; a key written twice in a row spans two columns.</summary>
    Friend Function Build(ByVal oOwner As Control, ByVal sRows As String(), ByVal nTop As Integer, ByVal oKeyColor As Color) As List(Of MicroLabel)
        Dim oKeys As New List(Of MicroLabel)
        Dim nCols As Integer = sRows(0).Split(" "c).Length
        Dim nW As Integer = (oOwner.ClientSize.Width - 2) \ nCols
        Dim nH As Integer = (oOwner.ClientSize.Height - nTop - 2) \ sRows.Length
        Dim sCaps As String()
        Dim nCol As Integer
        Dim nSpan As Integer
        Dim oKey As MicroLabel
        For nRow As Integer = 0 To sRows.Length - 1
            sCaps = sRows(nRow).Split(" "c)
            nCol = 0
            While nCol < sCaps.Length
                nSpan = 1
                While nCol + nSpan < sCaps.Length AndAlso sCaps(nCol + nSpan) = sCaps(nCol)
                    nSpan += 1
                End While
                oKey = New MicroLabel
                oKey.Text = sCaps(nCol)
                oKey.BackColor = oKeyColor
                oKey.oldColor = oKeyColor
                oKey.clickColor = Color.Red
                oKey.ForeColor = Color.White
                oKey.Cursor = Cursors.Hand
                oKey.TextAlign = ContentAlignment.MiddleCenter
                oKey.Font = New Font("Arial", 18, FontStyle.Bold)
                oKey.Location = New Point(2 + nCol * nW, nTop + 2 + nRow * nH)
                oKey.Size = New Size(nSpan * nW - 3, nH - 3)
                oKeys.Add(oKey)
                nCol += nSpan
            End While
        Next
        oOwner.Controls.AddRange(oKeys.ToArray())
        Return oKeys
    End Function

    Private ReadOnly WndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ''' <summary>
    ''' Hands a key press to a control the way the message loop does: key-down through
    ''' PreProcessMessage (ProcessCmdKey, dialog keys, the form's KeyPreview), then the character.
    ''' </summary>
    Friend Sub PressKey(ByVal oTarget As Control, ByVal oKey As Keys, ByVal sChar As Char)
        Dim oMessages As Message() = {Message.Create(oTarget.Handle, &H100, New IntPtr(oKey), IntPtr.Zero),
                                      Message.Create(oTarget.Handle, &H102, New IntPtr(AscW(sChar)), IntPtr.Zero)}
        For Each oMessage As Message In oMessages
            If Not oTarget.PreProcessMessage(oMessage) Then WndProc.Invoke(oTarget, New Object() {oMessage})
        Next
    End Sub

    ''' <summary>Types a key caption into a control: Enter/回车, Esc, Cr (backspace), 清 (clear) or the characters.</summary>
    Friend Sub SendCaption(ByVal oTarget As Control, ByVal sCaption As String)
        Dim oKey As Keys
        Select Case sCaption.ToUpperInvariant()
            Case "ENTER", "回车"
                PressKey(oTarget, Keys.Enter, ChrW(13))
            Case "ESC"
                PressKey(oTarget, Keys.Escape, ChrW(27))
            Case "CR"
                PressKey(oTarget, Keys.Back, ChrW(8))
            Case "清"
                oTarget.Text = ""
            Case Else
                For Each sChar As Char In sCaption
                    If Char.IsDigit(sChar) Then
                        oKey = Keys.D0 + AscW(sChar) - 48
                    ElseIf sChar = "."c Then
                        oKey = Keys.OemPeriod
                    ElseIf sChar = "+"c Then
                        oKey = Keys.Add
                    Else
                        oKey = Keys.Subtract
                    End If
                    PressKey(oTarget, oKey, sChar)
                Next
        End Select
    End Sub

    ''' <summary>The control that has the focus in the window holding c.</summary>
    Friend Function Focused(ByVal oControl As Control) As Control
        Dim oFocus As Control = oControl.TopLevelControl
        While TypeOf oFocus Is ContainerControl AndAlso CType(oFocus, ContainerControl).ActiveControl IsNot Nothing
            oFocus = CType(oFocus, ContainerControl).ActiveControl
        End While
        Return oFocus
    End Function
End Module
