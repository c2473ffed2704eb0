' Stand-in for the themed-controls library, which can't be had here: only what the program calls.

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace SteepValley.Windows.Forms
''' <summary>
''' Paints its Text as a caption bar, in its Font.
''' </summary>
Public Class XPCaption
	Inherits Control

	Public Sub New()
		Me.SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
	End Sub

	Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
		MyBase.OnTextChanged(e)
		Me.Invalidate()
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		If Me.Width = 0 OrElse Me.Height = 0 Then Return
		Using bar As New LinearGradientBrush(Me.ClientRectangle, SystemColors.ActiveCaption, SystemColors.GradientActiveCaption, LinearGradientMode.Horizontal)
			e.Graphics.FillRectangle(bar, Me.ClientRectangle)
		End Using
		Using format As New StringFormat()
			format.LineAlignment = StringAlignment.Center
			Using text As New SolidBrush(SystemColors.ActiveCaptionText)
				e.Graphics.DrawString(Me.Text, Me.Font, text, New RectangleF(4, 0, Me.Width - 4, Me.Height), format)
			End Using
		End Using
	End Sub
End Class
End Namespace
