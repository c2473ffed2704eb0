' Login screen with two entries that share the same handlers. A login closes the form and records
' a selection in startup._selection: 1 or 2 by user name, with any other name leaving it
' unchanged.
Option Explicit On 

Imports SteepValley.Windows.Forms.ThemedControls
Imports SteepValley.Windows.Forms

Namespace TelreDex.TestBed
Public Class frmLogin
	Inherits System.Windows.Forms.Form

    Public WithEvents listener As ThemeListener = New ThemeListener(Me)

	Public Sub New()
		MyBase.New()

		InitializeComponent()
	End Sub

#Region "Event Handlers"
	Private Sub Login(ByVal sender As Object, ByVal e As SteepValley.Windows.Forms.LoginEventArgs) Handles XpLoginEntry1.Login, XpLoginEntry2.Login
	    ' Close returns and the rest of the handler still runs, so the selection is recorded after
	    ' closing.
	    Close()
		Select Case e.User
			Case "'Oscars' Demo"
				startup._selection = 1
            Case "Panes and List Demo"
                startup._selection = 2
		End Select
	End Sub

	Private Sub EnterPwd(ByVal sender As Object, ByVal e As System.EventArgs) Handles XpLoginEntry1.EnterPassword, XpLoginEntry2.EnterPassword
		' sender is typed Object, so HelpString is reached through late binding, which compiles
		' here because Option Strict is not on in this file.
		sender.HelpString = "Please enter your Password" 
	End Sub
	Private Sub CancelPwd(ByVal sender As Object, ByVal e As System.EventArgs) Handles XpLoginEntry1.EnterPasswordCancelled, XpLoginEntry2.EnterPasswordCancelled
		sender.HelpString = ""
	End Sub

#End Region

End Class
End Namespace
