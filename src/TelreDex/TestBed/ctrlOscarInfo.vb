' User control that displays one award entry: movie, category, actor and year. Each value lives
' only in the Text of a child caption or label, and the properties read and write that Text
' directly. There are no backing fields, so setting a property updates the display at once.
Option Strict On
Option Explicit On 

Imports System
Imports System.ComponentModel 
Imports System.Windows.Forms 
Imports SteepValley.Windows.Forms.ThemedControls
Imports SteepValley.Windows.Forms

Namespace TelreDex.TestBed
Public Class ctrlOscarInfo
	Inherits System.Windows.Forms.UserControl

	Public Sub New()
		MyBase.New()

		InitializeComponent()
	End Sub

#Region "Construction & Properties Definitions"
	''' <summary>
	''' InitializeComponent must run before the Text assignments below, because the caption and
	''' labels it sets up are used right after it.
	''' </summary>
	Public Sub New(ByVal movie As String, ByVal category As String, ByVal actor As String, ByVal year As String)
		MyBase.New()
		InitializeComponent()

		Me.captionMovie.Text = movie
		Me.lblName.Text = actor
		Me.lblCategory.Text = category
		Me.lblYear.Text = year
	End Sub

	Public Property Movie() As String
		Get
			Return Me.captionMovie.Text
		End Get
		Set(ByVal Value As String)
			Me.captionMovie.Text = Value
		End Set
	End Property

	Public Property Actor() As String
		Get
			Return Me.lblName.Text
		End Get
		Set(ByVal Value As String)
			Me.lblName.Text = Value
		End Set
	End Property

	Public Property Category() As String
		Get
			Return Me.lblCategory.Text
		End Get
		Set(ByVal Value As String)
			Me.lblCategory.Text = Value
		End Set
	End Property

	Public Property Year() As String
		Get
			Return Me.lblYear.Text
		End Get
		Set(ByVal Value As String)
			Me.lblYear.Text = Value
		End Set
	End Property

#End Region


End Class
End Namespace
