<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LevelPropsForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.tbTitle = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.tbAuthor = New System.Windows.Forms.TextBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.tbIdealPlayerCount = New System.Windows.Forms.TextBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.tbLevelEnterText = New System.Windows.Forms.TextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.tbSong = New System.Windows.Forms.TextBox()
		Me.lnkAdvanced = New System.Windows.Forms.LinkLabel()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(84, 15)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(30, 13)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Title:"
		'
		'tbTitle
		'
		Me.tbTitle.Location = New System.Drawing.Point(120, 12)
		Me.tbTitle.Name = "tbTitle"
		Me.tbTitle.Size = New System.Drawing.Size(174, 20)
		Me.tbTitle.TabIndex = 1
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(73, 41)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(41, 13)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "Author:"
		'
		'tbAuthor
		'
		Me.tbAuthor.Location = New System.Drawing.Point(120, 38)
		Me.tbAuthor.Name = "tbAuthor"
		Me.tbAuthor.Size = New System.Drawing.Size(174, 20)
		Me.tbAuthor.TabIndex = 1
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(20, 67)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(94, 13)
		Me.Label3.TabIndex = 0
		Me.Label3.Text = "Ideal player count:"
		'
		'tbIdealPlayerCount
		'
		Me.tbIdealPlayerCount.Location = New System.Drawing.Point(120, 64)
		Me.tbIdealPlayerCount.Name = "tbIdealPlayerCount"
		Me.tbIdealPlayerCount.Size = New System.Drawing.Size(174, 20)
		Me.tbIdealPlayerCount.TabIndex = 1
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(31, 93)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(83, 13)
		Me.Label4.TabIndex = 0
		Me.Label4.Text = "Level enter text:"
		'
		'tbLevelEnterText
		'
		Me.tbLevelEnterText.Location = New System.Drawing.Point(120, 90)
		Me.tbLevelEnterText.Name = "tbLevelEnterText"
		Me.tbLevelEnterText.Size = New System.Drawing.Size(174, 20)
		Me.tbLevelEnterText.TabIndex = 1
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(79, 132)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(35, 13)
		Me.Label5.TabIndex = 2
		Me.Label5.Text = "Song:"
		'
		'tbSong
		'
		Me.tbSong.Location = New System.Drawing.Point(120, 129)
		Me.tbSong.Name = "tbSong"
		Me.tbSong.Size = New System.Drawing.Size(174, 20)
		Me.tbSong.TabIndex = 1
		'
		'lnkAdvanced
		'
		Me.lnkAdvanced.AutoSize = True
		Me.lnkAdvanced.Location = New System.Drawing.Point(12, 185)
		Me.lnkAdvanced.Name = "lnkAdvanced"
		Me.lnkAdvanced.Size = New System.Drawing.Size(65, 13)
		Me.lnkAdvanced.TabIndex = 3
		Me.lnkAdvanced.TabStop = True
		Me.lnkAdvanced.Text = "Advanced..."
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(248, 172)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(75, 23)
		Me.btnOK.TabIndex = 4
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'LevelPropsForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(335, 207)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.lnkAdvanced)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.tbSong)
		Me.Controls.Add(Me.tbLevelEnterText)
		Me.Controls.Add(Me.tbAuthor)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.tbIdealPlayerCount)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.tbTitle)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "LevelPropsForm"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.Text = "Level properties"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents tbTitle As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents tbAuthor As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents tbIdealPlayerCount As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents tbLevelEnterText As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents tbSong As System.Windows.Forms.TextBox
	Friend WithEvents lnkAdvanced As System.Windows.Forms.LinkLabel
	Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
