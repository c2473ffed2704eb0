' Stand-in for the themed-controls library, which can't be had here: only what the program calls.
' It is constructed with the control whose theme it follows; Mono has no desktop theme changes to
' follow, so it does nothing.

Imports System.Windows.Forms

Namespace SteepValley.Windows.Forms.ThemedControls
Public Class ThemeListener
	Public Sub New(ByVal control As Control)
	End Sub
End Class
End Namespace
