Imports System.IO
Imports System.Windows.Forms

Namespace TelreDex.TestBed
''' <summary>
''' Runs the fake login, then the demo window that it chose.
''' </summary>
Module startup
	Public _selection As Integer

	Public Sub Main()
		Application.Run(New frmLogin())
		Dim chosen As Form = ChosenWindow()
		If Not chosen Is Nothing Then Application.Run(chosen)
	End Sub

	''' <summary>
	''' The window for _selection as frmLogin sets it: 1 the 'Oscars' demo, 2 frmManualTheming,
	''' anything else none.
	''' </summary>
	Friend Function ChosenWindow() As Form
		Select Case _selection
			Case 1
				Return OscarsWindow(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "oscars.txt"))
			Case 2
				Return New frmManualTheming()
		End Select
		Return Nothing
	End Function

	''' <summary>
	''' One ctrlOscarInfo a line of the data file, whose tab-separated fields are movie, category,
	''' actor and year.
	''' </summary>
	Private Function OscarsWindow(ByVal dataFile As String) As Form
		Dim window As New Form()
		window.Text = "'Oscars' Demo"
		window.AutoScroll = True
		Dim top As Integer = 0
		For Each line As String In File.ReadAllLines(dataFile)
			Dim fields() As String = line.Split(ControlChars.Tab)
			Dim info As New ctrlOscarInfo(fields(0), fields(1), fields(2), fields(3))
			info.Location = New System.Drawing.Point(0, top)
			top += info.Height
			window.Controls.Add(info)
		Next
		window.ClientSize = New System.Drawing.Size(250, top)
		Return window
	End Function
End Module
End Namespace
