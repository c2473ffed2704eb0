Option Strict On
Option Explicit On 

Imports SteepValley.Windows.Forms.ThemedControls

Namespace TelreDex.TestBed
''' <summary>
''' Only sets size, colour and title; no controls are added.
''' </summary>
Public Class frmManualTheming
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

End Class
End Namespace
