''' <summary>Builds keypads of MicroLabel keys and types their keys into controls.</summary>
Friend Module KeyPad
    ''' <summary>One string per row, keys split by spaces; a key written twice in a row spans two columns.</summary>
    Friend Function Build(owner As Control, rows As String(), top As Integer, keyColor As Color) As List(Of MicroLabel)
        Dim keys As New List(Of MicroLabel)
        Dim cols = rows(0).Split(" "c).Length
        Dim w = (owner.ClientSize.Width - 2) \ cols, h = (owner.ClientSize.Height - top - 2) \ rows.Length
        For r = 0 To rows.Length - 1
            Dim caps = rows(r).Split(" "c)
            Dim c = 0
            While c < caps.Length
                Dim span = 1
                While c + span < caps.Length AndAlso caps(c + span) = caps(c)
                    span += 1
                End While
                Dim k As New MicroLabel With {.Text = caps(c), .BackColor = keyColor, .oldColor = keyColor,
                    .clickColor = Color.Red, .ForeColor = Color.White, .Cursor = Cursors.Hand,
                    .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("Arial", 18, FontStyle.Bold),
                    .Location = New Point(2 + c * w, top + 2 + r * h), .Size = New Size(span * w - 3, h - 3)}
                keys.Add(k)
                c += span
            End While
        Next
        owner.Controls.AddRange(keys.ToArray())
        Return keys
    End Function

    Private ReadOnly WndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    ''' <summary>
    ''' Hands a key press to a control the way the message loop does: key-down through
    ''' PreProcessMessage (ProcessCmdKey, dialog keys, the form's KeyPreview), then the character.
    ''' </summary>
    Friend Sub PressKey(target As Control, key As Keys, ch As Char)
        For Each m In {Message.Create(target.Handle, &H100, New IntPtr(key), IntPtr.Zero),
                       Message.Create(target.Handle, &H102, New IntPtr(AscW(ch)), IntPtr.Zero)}
            If Not target.PreProcessMessage(m) Then WndProc.Invoke(target, New Object() {m})
        Next
    End Sub

    ''' <summary>Types a key caption into a control: Enter/回车, Esc, Cr (backspace), 清 (clear) or the characters.</summary>
    Friend Sub SendCaption(target As Control, caption As String)
        Select Case caption.ToUpperInvariant()
            Case "ENTER", "回车" : PressKey(target, Keys.Enter, ChrW(13))
            Case "ESC" : PressKey(target, Keys.Escape, ChrW(27))
            Case "CR" : PressKey(target, Keys.Back, ChrW(8))
            Case "清" : target.Text = ""
            Case Else
                For Each ch In caption
                    PressKey(target, If(Char.IsDigit(ch), Keys.D0 + AscW(ch) - 48, If(ch = "."c, Keys.OemPeriod, If(ch = "+"c, Keys.Add, Keys.Subtract))), ch)
                Next
        End Select
    End Sub

    ''' <summary>The control that has the focus in the window holding c.</summary>
    Friend Function Focused(c As Control) As Control
        Dim f As Control = c.TopLevelControl
        While TypeOf f Is ContainerControl AndAlso CType(f, ContainerControl).ActiveControl IsNot Nothing
            f = CType(f, ContainerControl).ActiveControl
        End While
        Return f
    End Function
End Module
