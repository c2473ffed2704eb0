Namespace TelreDex.TestBed
Partial Public Class ctrlOscarInfo

#Region "Designer Code"
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents captionMovie As SteepValley.Windows.Forms.XPCaption
    
    ''' <summary> 
    ''' Required designer variable.
    ''' </summary>
	Private components As System.ComponentModel.IContainer

    ''' <summary> 
    ''' Clean up any resources being used. 
    ''' </summary> 
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' NOTE : The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer. 
    ' Do not modify it using the code editor.

    ''' <summary> 
    ''' Required method for Designer support - do not modify 
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.lblCategory = New System.Windows.Forms.Label
		Me.lblName = New System.Windows.Forms.Label
		Me.lblYear = New System.Windows.Forms.Label
		Me.captionMovie = New SteepValley.Windows.Forms.XPCaption
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(16, 40)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(57, 16)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Category:"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.Location = New System.Drawing.Point(16, 56)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(39, 16)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "Name:"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.Location = New System.Drawing.Point(16, 72)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(33, 16)
		Me.Label3.TabIndex = 4
		Me.Label3.Text = "Year:"
		'
		'lblCategory
		'
		Me.lblCategory.Location = New System.Drawing.Point(80, 40)
		Me.lblCategory.Name = "lblCategory"
		Me.lblCategory.Size = New System.Drawing.Size(152, 16)
		Me.lblCategory.TabIndex = 5
		Me.lblCategory.Text = "<Category>"
		'
		'lblName
		'
		Me.lblName.Location = New System.Drawing.Point(80, 56)
		Me.lblName.Name = "lblName"
		Me.lblName.Size = New System.Drawing.Size(152, 16)
		Me.lblName.TabIndex = 6
		Me.lblName.Text = "<Name>"
		'
		'lblYear
		'
		Me.lblYear.Location = New System.Drawing.Point(80, 72)
		Me.lblYear.Name = "lblYear"
		Me.lblYear.Size = New System.Drawing.Size(152, 16)
		Me.lblYear.TabIndex = 7
		Me.lblYear.Text = "<Year>"
		'
		'captionMovie
		'
		Me.captionMovie.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
		Me.captionMovie.Location = New System.Drawing.Point(8, 8)
		Me.captionMovie.Name = "captionMovie"
		Me.captionMovie.Size = New System.Drawing.Size(232, 24)
		Me.captionMovie.TabIndex = 8
		Me.captionMovie.Text = "<Movie>"
		'
		'ctrlOscarInfo
		'
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.Controls.Add(Me.captionMovie)
		Me.Controls.Add(Me.lblYear)
		Me.Controls.Add(Me.lblName)
		Me.Controls.Add(Me.lblCategory)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "ctrlOscarInfo"
		Me.Size = New System.Drawing.Size(250, 100)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
End Namespace
