Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports TelreDex.TestBed
Imports Xunit

' The forms share one message queue and startup._selection: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives frmLogin, ctrlOscarInfo and startup.ChosenWindow directly, without the Application.Run
''' loop that Main uses. Mouse clicks and key presses are simulated by calling the protected Control
''' handlers through reflection. The login tests check that logging in hides the form and writes
''' startup._selection. The window tests set that field by hand before asking ChosenWindow for a
''' form.
''' </summary>
Public Class ProgramTests
	' A click on a tile, as the mouse gives it.
	Private Shared Sub ClickOn(ByVal control As Control)
		' OnClick is protected, so it is looked up on Control; Invoke dispatches virtually, so
		' XPLoginEntry's override runs.
		GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, New Object() {EventArgs.Empty})
	End Sub

	' A key pressed in a tile's password box.
	Private Shared Sub Press(ByVal box As TextBox, ByVal key As Keys)
		' OnKeyDown raises the box's KeyDown event, which the tile handles; these KeyEventArgs
		' carry the bare key, with no modifiers.
		GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, New Object() {New KeyEventArgs(key)})
	End Sub

	Private Shared Function PasswordBox(ByVal tile As Control) As TextBox
		' Single throws unless the tile has exactly one TextBox child.
		Return tile.Controls.OfType(Of TextBox)().Single()
	End Function

	' Opens a tile's password box, types a password and presses Enter.
	Private Shared Sub LogInWithEnter(ByVal tile As Control)
		' The click comes first because it is what makes the box visible; the typed text is never
		' asserted on.
		ClickOn(tile)
		PasswordBox(tile).Text = "secret"
		Press(PasswordBox(tile), Keys.Enter)
	End Sub

	<Fact>
	Public Sub LoginShowsTheLetterBoxWithTheTwoUserTiles()
		Using login As New frmLogin()
			login.Show()
			Assert.True(login.XpLetterBox1.Visible)
			Assert.Same(login.XpLetterBox1, login.XpLoginEntry1.Parent)
			Assert.Same(login.XpLetterBox1, login.XpLoginEntry2.Parent)
			Assert.Equal("'Oscars' Demo", login.XpLoginEntry1.UserName)
			Assert.Equal("Panes and List Demo", login.XpLoginEntry2.UserName)
			Assert.NotNull(login.XpLoginEntry1.Icon)
			Assert.NotNull(login.XpLoginEntry2.Icon)
		End Using
	End Sub

	<Fact>
	Public Sub LoggingInClosesTheLoginAndRecordsTheTileChosen()
		' Reset first, so the 1 and 2 asserted below can only come from these logins.
		startup._selection = 0
		Dim login As New frmLogin()
		login.Show()
		LogInWithEnter(login.XpLoginEntry1)
		Assert.False(login.Visible)
		Assert.Equal(1, startup._selection)

		login = New frmLogin()
		login.Show()
		ClickOn(login.XpLoginEntry2)
		' The go button is the tile's only Button; its Click reaches the same login path as Enter.
		login.XpLoginEntry2.Controls.OfType(Of Button)().Single().PerformClick()
		Assert.False(login.Visible)
		Assert.Equal(2, startup._selection)

		login = New frmLogin()
		login.Show()
		' Login reports the tile's UserName, so a name matching neither demo leaves _selection at
		' the previous 2.
		login.XpLoginEntry1.UserName = "Guest"
		LogInWithEnter(login.XpLoginEntry1)
		Assert.Equal(2, startup._selection)
	End Sub

	<Fact>
	Public Sub OpeningAPasswordBoxAsksForThePasswordAndCancellingClearsIt()
		Using login As New frmLogin()
			login.Show()
			Dim tile = login.XpLoginEntry2
			ClickOn(tile)
			Assert.True(PasswordBox(tile).Visible)
			' While the box is open, HelpString holds the prompt; Escape hides the box and empties
			' it.
			Assert.Equal("Please enter your Password", tile.HelpString)
			Press(PasswordBox(tile), Keys.Escape)
			Assert.False(PasswordBox(tile).Visible)
			Assert.Equal("", tile.HelpString)
		End Using
	End Sub

	<Fact>
	Public Sub OscarInfoShowsItsEntryAndItsPropertiesPassThroughToTheLabels()
		Using info As New ctrlOscarInfo("Ben-Hur", "Best Actor", "Charlton Heston", "1959")
			Assert.Equal(New String() {"Ben-Hur", "Best Actor", "Charlton Heston", "1959"},
				New String() {info.captionMovie.Text, info.lblCategory.Text, info.lblName.Text, info.lblYear.Text})
			info.Movie = "Rocky"
			info.Category = "Best Picture"
			info.Actor = "Sylvester Stallone"
			info.Year = "1976"
			Assert.Equal(New String() {"Rocky", "Best Picture", "Sylvester Stallone", "1976"},
				New String() {info.captionMovie.Text, info.lblCategory.Text, info.lblName.Text, info.lblYear.Text})
			Assert.Equal(New String() {"Rocky", "Best Picture", "Sylvester Stallone", "1976"},
				New String() {info.Movie, info.Category, info.Actor, info.Year})
		End Using
	End Sub

	<Fact>
	Public Sub TheOscarsChoiceOpensOnePanelForEachLineOfTheDataFile()
		' Reads the same file ChosenWindow reads, from the base directory.
		Dim lines() As String = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "oscars.txt"))
		startup._selection = 1
		Using window As Form = startup.ChosenWindow()
			window.Show()
			Dim panels = window.Controls.OfType(Of ctrlOscarInfo)().ToArray()
			Assert.Equal(lines.Length, panels.Length)
			For i As Integer = 0 To lines.Length - 1
				' Panels are compared in the order they were added, field by field in the file's
				' tab-separated order.
				Assert.Equal(lines(i).Split(ControlChars.Tab), New String() {panels(i).Movie, panels(i).Category, panels(i).Actor, panels(i).Year})
			Next
		End Using
	End Sub

	<Fact>
	Public Sub ThePanesChoiceOpensManualThemingAndNoChoiceOpensNothing()
		startup._selection = 2
		Using window As Form = startup.ChosenWindow()
			Assert.IsType(Of frmManualTheming)(window)
			Assert.Equal(New Size(456, 318), window.ClientSize)
			Assert.Equal("frmManualTheming", window.Text)
			window.Show()
		End Using
		' Any value other than 1 or 2 falls past the Select Case and yields Nothing.
		startup._selection = 0
		Assert.Null(startup.ChosenWindow())
	End Sub
End Class
