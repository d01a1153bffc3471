Imports System.ComponentModel

''' <summary>Touch picture button: shows clickColor while pressed, then oldColor again.</summary>
Public Class MicroPic
    Inherits PictureBox

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Adds the picture to oContainer, usually a form's components collection, so that container
    ''' owns it and disposes it along with its other components.
    ''' </summary>
    Public Sub New(ByVal oContainer As IContainer)
        oContainer.Add(Me)
    End Sub

    Public Property clickColor As Color
    Public Property oldColor As Color

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' An unset (empty) clickColor leaves BackColor untouched, so the press colour is opt-in.
        If Not clickColor.IsEmpty Then BackColor = clickColor
        MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        ' Once clickColor is set, oldColor must be set too, because release always writes oldColor
        ' back, wherever the pointer is.
        If Not clickColor.IsEmpty Then BackColor = oldColor
        MyBase.OnMouseUp(e)
    End Sub
End Class
