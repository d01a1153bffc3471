Imports System.ComponentModel

''' <summary>
''' Touch button drawn as a label: shows clickColor while pressed, then oldColor again; a press
''' released over the label raises MouseUpOver (a completed tap).
''' </summary>
Public Class MicroLabel
    Inherits Label

    Public Sub New()
    End Sub
    Public Sub New(ByVal oContainer As IContainer)
        oContainer.Add(Me)
    End Sub

    ''' <summary>Target object of the key.</summary>
    Public Property ObjMe As Object
    Public Property clickColor As Color
    Public Property oldColor As Color
    ''' <summary>When True a tap also sends the label's Text as keystrokes.</summary>
    Public Property touchSendText As Boolean

    Public Event MouseUpOver(ByVal oItem As MicroLabel)

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If Not clickColor.IsEmpty Then BackColor = clickColor
        MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If Not clickColor.IsEmpty Then BackColor = oldColor
        MyBase.OnMouseUp(e)
        If ClientRectangle.Contains(e.Location) Then
            If touchSendText Then KeyPad.SendCaption(KeyPad.Focused(Me), Text)
            RaiseEvent MouseUpOver(Me)
        End If
    End Sub
End Class
