Namespace TelreDex.TestBed
Partial Public Class frmLogin

#Region "Designer Code"
	Friend WithEvents XpLetterBox1 As SteepValley.Windows.Forms.ThemedControls.XPLetterBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents XpLoginEntry1 As SteepValley.Windows.Forms.XPLoginEntry
    Friend WithEvents XpLoginEntry2 As SteepValley.Windows.Forms.XPLoginEntry

	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLogin))
		Me.XpLetterBox1 = New SteepValley.Windows.Forms.ThemedControls.XPLetterBox
		Me.XpLoginEntry2 = New SteepValley.Windows.Forms.XPLoginEntry
		Me.XpLoginEntry1 = New SteepValley.Windows.Forms.XPLoginEntry
		Me.Label1 = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.XpLetterBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'XpLetterBox1
		'
		Me.XpLetterBox1.BackColor = System.Drawing.Color.Transparent
		Me.XpLetterBox1.Controls.Add(Me.XpLoginEntry2)
		Me.XpLetterBox1.Controls.Add(Me.XpLoginEntry1)
		Me.XpLetterBox1.Controls.Add(Me.Label1)
		Me.XpLetterBox1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.XpLetterBox1.DockPadding.Bottom = 48
		Me.XpLetterBox1.DockPadding.Top = 48
		Me.XpLetterBox1.DrawVerticalSplitLine = True
		Me.XpLetterBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XpLetterBox1.Location = New System.Drawing.Point(0, 0)
		Me.XpLetterBox1.Name = "XpLetterBox1"
		Me.XpLetterBox1.Size = New System.Drawing.Size(480, 342)
		Me.XpLetterBox1.TabIndex = 0
		Me.XpLetterBox1.ThemeFormat.BottomBodyColor = System.Drawing.Color.FromArgb(CType(90, Byte), CType(126, Byte), CType(220, Byte))
		Me.XpLetterBox1.ThemeFormat.FooterColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(51, Byte), CType(153, Byte))
		Me.XpLetterBox1.ThemeFormat.HeaderColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(51, Byte), CType(153, Byte))
		Me.XpLetterBox1.ThemeFormat.HeaderTextColor = System.Drawing.Color.FromArgb(CType(214, Byte), CType(223, Byte), CType(245, Byte))
		Me.XpLetterBox1.ThemeFormat.HeaderTextFont = New System.Drawing.Font("Franklin Gothic Medium", 14.0!, System.Drawing.FontStyle.Bold)
		Me.XpLetterBox1.ThemeFormat.TopBodyColor = System.Drawing.Color.FromArgb(CType(85, Byte), CType(130, Byte), CType(210, Byte))
		'
		'XpLoginEntry2
		'
		Me.XpLoginEntry2.BackColor = System.Drawing.Color.Transparent
		Me.XpLoginEntry2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
		Me.XpLoginEntry2.HasPassword = True
		Me.XpLoginEntry2.Icon = CType(resources.GetObject("XpLoginEntry2.Icon"), System.Drawing.Icon)
		Me.XpLoginEntry2.Location = New System.Drawing.Point(248, 136)
		Me.XpLoginEntry2.Name = "XpLoginEntry2"
		Me.XpLoginEntry2.Size = New System.Drawing.Size(224, 60)
		Me.XpLoginEntry2.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.XpLoginEntry2, "demonstrates the use of the new Pane and BaseList-Control")
		Me.XpLoginEntry2.UserName = "Panes and List Demo"
		'
		'XpLoginEntry1
		'
		Me.XpLoginEntry1.BackColor = System.Drawing.Color.Transparent
		Me.XpLoginEntry1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
		Me.XpLoginEntry1.HasPassword = True
		Me.XpLoginEntry1.Icon = CType(resources.GetObject("XpLoginEntry1.Icon"), System.Drawing.Icon)
		Me.XpLoginEntry1.Location = New System.Drawing.Point(248, 64)
		Me.XpLoginEntry1.Name = "XpLoginEntry1"
		Me.XpLoginEntry1.Size = New System.Drawing.Size(224, 60)
		Me.XpLoginEntry1.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.XpLoginEntry1, "Enter here for a demo of the XPListView, Themes and the XPTaskBox")
		Me.XpLoginEntry1.UserName = "'Oscars' Demo"
		'
		'Label1
		'
		Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
		Me.Label1.Location = New System.Drawing.Point(72, 64)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(160, 224)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "This is a fake Login Box. Click on any user to enter the application"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'frmLogin
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(480, 342)
		Me.ControlBox = False
		Me.Controls.Add(Me.XpLetterBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmLogin"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "fake Login Screen"
		Me.XpLetterBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
End Namespace
