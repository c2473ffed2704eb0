' Stand-in for the themed-controls library, which can't be had here: only what the program calls.

Imports System.Drawing
Imports System.Windows.Forms

Namespace SteepValley.Windows.Forms
''' <summary>
''' A user tile: its Icon, its UserName and, under the name, its HelpString. A click on a tile
''' with a password opens a password box on it; Enter there, or the go button, logs in and Escape
''' cancels. A tile without a password logs in on the click.
''' </summary>
Public Class XPLoginEntry
	Inherits UserControl

	Public Event Login(ByVal sender As Object, ByVal e As LoginEventArgs)
	Public Event EnterPassword As EventHandler
	Public Event EnterPasswordCancelled As EventHandler

	Private _icon As Icon
	Private _userName As String = ""
	Private _helpString As String = ""
	Private ReadOnly _passwordBox As New TextBox()
	Private ReadOnly _goButton As New Button()

	Public Sub New()
		Me.SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw, True)
		_passwordBox.PasswordChar = "*"c
		_passwordBox.SetBounds(60, 36, 116, 20)
		_goButton.Text = ">"
		_goButton.SetBounds(180, 35, 28, 22)
		_goButton.BackColor = SystemColors.Control
		_goButton.ForeColor = SystemColors.ControlText
		ShowPasswordBox(False)
		Me.Controls.Add(_passwordBox)
		Me.Controls.Add(_goButton)
		AddHandler _passwordBox.KeyDown, AddressOf PasswordKeyDown
		AddHandler _goButton.Click, AddressOf RaiseLogin
	End Sub

	Public Property Icon() As Icon
		Get
			Return _icon
		End Get
		Set(ByVal Value As Icon)
			_icon = Value
			Me.Invalidate()
		End Set
	End Property

	Public Property UserName() As String
		Get
			Return _userName
		End Get
		Set(ByVal Value As String)
			_userName = Value
			Me.Invalidate()
		End Set
	End Property

	Public Property HelpString() As String
		Get
			Return _helpString
		End Get
		Set(ByVal Value As String)
			_helpString = Value
			Me.Invalidate()
		End Set
	End Property

	Public Property HasPassword As Boolean

	Private Sub ShowPasswordBox(ByVal show As Boolean)
		_passwordBox.Text = ""
		_passwordBox.Visible = show
		_goButton.Visible = show
	End Sub

	Protected Overrides Sub OnClick(ByVal e As EventArgs)
		MyBase.OnClick(e)
		If Not Me.HasPassword Then
			RaiseLogin()
		ElseIf Not _passwordBox.Visible Then
			ShowPasswordBox(True)
			_passwordBox.Focus()
			RaiseEvent EnterPassword(Me, EventArgs.Empty)
		End If
	End Sub

	Private Sub PasswordKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
		Select Case e.KeyCode
			Case Keys.Enter
				e.SuppressKeyPress = True
				RaiseLogin()
			Case Keys.Escape
				e.SuppressKeyPress = True
				ShowPasswordBox(False)
				RaiseEvent EnterPasswordCancelled(Me, EventArgs.Empty)
		End Select
	End Sub

	Private Sub RaiseLogin()
		RaiseEvent Login(Me, New LoginEventArgs(_userName))
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		MyBase.OnPaint(e)
		If Not _icon Is Nothing Then e.Graphics.DrawIcon(_icon, New Rectangle(4, 6, 48, 48))
		Using text As New SolidBrush(Me.ForeColor)
			Using nameFont As New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
				e.Graphics.DrawString(_userName, nameFont, text, 58, 4)
			End Using
			e.Graphics.DrawString(_helpString, Me.Font, text, 60, 22)
		End Using
	End Sub
End Class

''' <summary>
''' Tells the Login event's handler which user logged in.
''' </summary>
Public Class LoginEventArgs
	Inherits EventArgs

	Private ReadOnly _user As String

	Public Sub New(ByVal user As String)
		_user = user
	End Sub

	Public ReadOnly Property User() As String
		Get
			Return _user
		End Get
	End Property
End Class
End Namespace
