' Stand-in for the third-party CButtonLib.CButton control, which can't be had here: a plain Button
' that keeps the look-related properties the designers set and raises ClickButtonArea when a
' click lands inside the button.
Imports System.Drawing
Imports System.Windows.Forms

Public Class CButton
    Inherits Button

    Public Event ClickButtonArea(Sender As Object, e As MouseEventArgs)

    Public Property DesignerSelected As Boolean
    Public Property FocusBorderColor As Color
    Public Property HoverBorderColor As Color
    Public Property PressedBorderColor As Color
    Public Property ShadowColor As Color
    Public Property ShadowOffset As Point
    Public Property TextShadow As Color
    Public Property ImageSize As Size

    Protected Overrides Sub OnMouseUp(mevent As MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        If ClientRectangle.Contains(mevent.Location) Then RaiseEvent ClickButtonArea(Me, mevent)
    End Sub
End Class
