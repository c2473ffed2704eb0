' Stand-in for the themed-controls library, which can't be had here: only what the program calls.

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace SteepValley.Windows.Forms.ThemedControls
''' <summary>
''' A panel painted as a letterbox: a header and a footer band as tall as its DockPadding top and
''' bottom, the body between them a vertical gradient, and an optional split line down the middle.
''' </summary>
Public Class XPLetterBox
	Inherits Panel

	Private _drawVerticalSplitLine As Boolean
	Private ReadOnly _themeFormat As New LetterBoxThemeFormat()

	Public Sub New()
		Me.SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
	End Sub

	Public ReadOnly Property ThemeFormat() As LetterBoxThemeFormat
		Get
			Return _themeFormat
		End Get
	End Property

	Public Property DrawVerticalSplitLine() As Boolean
		Get
			Return _drawVerticalSplitLine
		End Get
		Set(ByVal Value As Boolean)
			_drawVerticalSplitLine = Value
			Me.Invalidate()
		End Set
	End Property

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		Dim top As Integer = Me.DockPadding.Top
		Dim bottom As Integer = Me.Height - Me.DockPadding.Bottom
		Dim g As Graphics = e.Graphics
		Using header As New SolidBrush(_themeFormat.HeaderColor)
			g.FillRectangle(header, 0, 0, Me.Width, top)
		End Using
		Using footer As New SolidBrush(_themeFormat.FooterColor)
			g.FillRectangle(footer, 0, bottom, Me.Width, Me.Height - bottom)
		End Using
		Dim body As New Rectangle(0, top, Me.Width, bottom - top)
		If body.Width > 0 AndAlso body.Height > 0 Then
			Using gradient As New LinearGradientBrush(body, _themeFormat.TopBodyColor, _themeFormat.BottomBodyColor, LinearGradientMode.Vertical)
				g.FillRectangle(gradient, body)
			End Using
		End If
		If _drawVerticalSplitLine Then g.DrawLine(Pens.White, Me.Width \ 2, top + 8, Me.Width \ 2, bottom - 8)
		Using text As New SolidBrush(_themeFormat.HeaderTextColor)
			g.DrawString(Me.Text, _themeFormat.HeaderTextFont, text, 8, 8)
		End Using
	End Sub
End Class

''' <summary>
''' The colours and header font of an XPLetterBox.
''' </summary>
Public Class LetterBoxThemeFormat
	Public Property HeaderColor As Color
	Public Property HeaderTextColor As Color
	Public Property HeaderTextFont As Font = Control.DefaultFont
	Public Property TopBodyColor As Color
	Public Property BottomBodyColor As Color
	Public Property FooterColor As Color
End Class
End Namespace
