<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.menuFile = New System.Windows.Forms.MenuItem
        Me.menuNew = New System.Windows.Forms.MenuItem
        Me.menuOpen = New System.Windows.Forms.MenuItem
        Me.menuSave = New System.Windows.Forms.MenuItem
        Me.menuSaveAs = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.menuLevelProps = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.menuExit = New System.Windows.Forms.MenuItem
        Me.pnlTools = New System.Windows.Forms.FlowLayoutPanel
        Me.lblMode = New System.Windows.Forms.Label
        Me.cmbMode = New System.Windows.Forms.ComboBox
        Me.lblBuildMode = New System.Windows.Forms.Label
        Me.cmbBuildMode = New System.Windows.Forms.ComboBox
        Me.lblCsg = New System.Windows.Forms.Label
        Me.cmbCsg = New System.Windows.Forms.ComboBox
        Me.lblEllipseSides = New System.Windows.Forms.Label
        Me.nuEllipseSides = New System.Windows.Forms.NumericUpDown
        Me.cbFromCenter = New System.Windows.Forms.CheckBox
        Me.cbProportional = New System.Windows.Forms.CheckBox
        Me.cbTesselated = New System.Windows.Forms.CheckBox
        Me.lblGrid = New System.Windows.Forms.Label
        Me.nuGrid = New System.Windows.Forms.NumericUpDown
        Me.rbZPosHeight = New System.Windows.Forms.RadioButton
        Me.nuZPos = New System.Windows.Forms.NumericUpDown
        Me.nuHeight = New System.Windows.Forms.NumericUpDown
        Me.rbZMinMax = New System.Windows.Forms.RadioButton
        Me.nuZMin = New System.Windows.Forms.NumericUpDown
        Me.nuZMax = New System.Windows.Forms.NumericUpDown
        Me.lblBevelScale = New System.Windows.Forms.Label
        Me.nuBevelScale = New System.Windows.Forms.NumericUpDown
        Me.lblTexCeil = New System.Windows.Forms.Label
        Me.tbTexCeil = New System.Windows.Forms.TextBox
        Me.lblTexWal = New System.Windows.Forms.Label
        Me.tbTexWal = New System.Windows.Forms.TextBox
        Me.lblTexFlr = New System.Windows.Forms.Label
        Me.tbTexFlr = New System.Windows.Forms.TextBox
        Me.lblActorClass = New System.Windows.Forms.Label
        Me.cmbActorClass = New System.Windows.Forms.ComboBox
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.sbpZoom = New System.Windows.Forms.StatusBarPanel
        Me.sbpDelta = New System.Windows.Forms.StatusBarPanel
        Me.Viewport1 = New YCorridorMaker.Viewport
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.pnlTools.SuspendLayout()
        CType(Me.nuEllipseSides, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuZPos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuZMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuZMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuBevelScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpDelta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuFile})
        '
        'menuFile
        '
        Me.menuFile.Index = 0
        Me.menuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuNew, Me.menuOpen, Me.menuSave, Me.menuSaveAs, Me.MenuItem1, Me.menuLevelProps, Me.MenuItem2, Me.menuExit})
        Me.menuFile.Text = "&File"
        '
        'menuNew
        '
        Me.menuNew.Index = 0
        Me.menuNew.Text = "&New"
        '
        'menuOpen
        '
        Me.menuOpen.Index = 1
        Me.menuOpen.Text = "&Open..."
        '
        'menuSave
        '
        Me.menuSave.Index = 2
        Me.menuSave.Text = "&Save"
        '
        'menuSaveAs
        '
        Me.menuSaveAs.Index = 3
        Me.menuSaveAs.Text = "Save &as..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        Me.MenuItem1.Text = "-"
        '
        'menuLevelProps
        '
        Me.menuLevelProps.Index = 5
        Me.menuLevelProps.Text = "&Level properties..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 6
        Me.MenuItem2.Text = "-"
        '
        'menuExit
        '
        Me.menuExit.Index = 7
        Me.menuExit.Text = "E&xit"
        '
        'pnlTools
        '
        Me.pnlTools.AutoScroll = True
        Me.pnlTools.Controls.Add(Me.lblMode)
        Me.pnlTools.Controls.Add(Me.cmbMode)
        Me.pnlTools.Controls.Add(Me.lblBuildMode)
        Me.pnlTools.Controls.Add(Me.cmbBuildMode)
        Me.pnlTools.Controls.Add(Me.lblCsg)
        Me.pnlTools.Controls.Add(Me.cmbCsg)
        Me.pnlTools.Controls.Add(Me.lblEllipseSides)
        Me.pnlTools.Controls.Add(Me.nuEllipseSides)
        Me.pnlTools.Controls.Add(Me.cbFromCenter)
        Me.pnlTools.Controls.Add(Me.cbProportional)
        Me.pnlTools.Controls.Add(Me.cbTesselated)
        Me.pnlTools.Controls.Add(Me.lblGrid)
        Me.pnlTools.Controls.Add(Me.nuGrid)
        Me.pnlTools.Controls.Add(Me.rbZPosHeight)
        Me.pnlTools.Controls.Add(Me.nuZPos)
        Me.pnlTools.Controls.Add(Me.nuHeight)
        Me.pnlTools.Controls.Add(Me.rbZMinMax)
        Me.pnlTools.Controls.Add(Me.nuZMin)
        Me.pnlTools.Controls.Add(Me.nuZMax)
        Me.pnlTools.Controls.Add(Me.lblBevelScale)
        Me.pnlTools.Controls.Add(Me.nuBevelScale)
        Me.pnlTools.Controls.Add(Me.lblTexCeil)
        Me.pnlTools.Controls.Add(Me.tbTexCeil)
        Me.pnlTools.Controls.Add(Me.lblTexWal)
        Me.pnlTools.Controls.Add(Me.tbTexWal)
        Me.pnlTools.Controls.Add(Me.lblTexFlr)
        Me.pnlTools.Controls.Add(Me.tbTexFlr)
        Me.pnlTools.Controls.Add(Me.lblActorClass)
        Me.pnlTools.Controls.Add(Me.cmbActorClass)
        Me.pnlTools.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTools.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlTools.Location = New System.Drawing.Point(0, 0)
        Me.pnlTools.Name = "pnlTools"
        Me.pnlTools.Size = New System.Drawing.Size(170, 578)
        Me.pnlTools.TabIndex = 0
        Me.pnlTools.WrapContents = False
        '
        'lblMode
        '
        Me.lblMode.AutoSize = True
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Text = "Mode:"
        Me.lblMode.TabIndex = 0
        '
        'cmbMode
        '
        Me.cmbMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMode.FormattingEnabled = True
        Me.cmbMode.Items.AddRange(New Object() {"Move actor", "Vertex edit", "Ruler", "Draw freeform", "Draw rectangle", "Draw ellipse"})
        Me.cmbMode.Name = "cmbMode"
        Me.cmbMode.Size = New System.Drawing.Size(140, 21)
        Me.cmbMode.TabIndex = 1
        '
        'lblBuildMode
        '
        Me.lblBuildMode.AutoSize = True
        Me.lblBuildMode.Name = "lblBuildMode"
        Me.lblBuildMode.Text = "Build:"
        Me.lblBuildMode.TabIndex = 2
        '
        'cmbBuildMode
        '
        Me.cmbBuildMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBuildMode.FormattingEnabled = True
        Me.cmbBuildMode.Items.AddRange(New Object() {"Sheet", "Extrude", "Extrude to point", "Extrude to bevel"})
        Me.cmbBuildMode.Name = "cmbBuildMode"
        Me.cmbBuildMode.Size = New System.Drawing.Size(140, 21)
        Me.cmbBuildMode.TabIndex = 3
        '
        'lblCsg
        '
        Me.lblCsg.AutoSize = True
        Me.lblCsg.Name = "lblCsg"
        Me.lblCsg.Text = "CSG:"
        Me.lblCsg.TabIndex = 4
        '
        'cmbCsg
        '
        Me.cmbCsg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCsg.FormattingEnabled = True
        Me.cmbCsg.Items.AddRange(New Object() {"Additive", "Subtractive"})
        Me.cmbCsg.Name = "cmbCsg"
        Me.cmbCsg.Size = New System.Drawing.Size(140, 21)
        Me.cmbCsg.TabIndex = 5
        '
        'lblEllipseSides
        '
        Me.lblEllipseSides.AutoSize = True
        Me.lblEllipseSides.Name = "lblEllipseSides"
        Me.lblEllipseSides.Text = "Ellipse sides:"
        Me.lblEllipseSides.TabIndex = 6
        '
        'nuEllipseSides
        '
        Me.nuEllipseSides.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nuEllipseSides.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.nuEllipseSides.Name = "nuEllipseSides"
        Me.nuEllipseSides.Size = New System.Drawing.Size(140, 20)
        Me.nuEllipseSides.Value = New Decimal(New Integer() {16, 0, 0, 0})
        Me.nuEllipseSides.TabIndex = 7
        '
        'cbFromCenter
        '
        Me.cbFromCenter.AutoSize = True
        Me.cbFromCenter.Name = "cbFromCenter"
        Me.cbFromCenter.Text = "From center"
        Me.cbFromCenter.UseVisualStyleBackColor = True
        Me.cbFromCenter.TabIndex = 8
        '
        'cbProportional
        '
        Me.cbProportional.AutoSize = True
        Me.cbProportional.Name = "cbProportional"
        Me.cbProportional.Text = "Proportional"
        Me.cbProportional.UseVisualStyleBackColor = True
        Me.cbProportional.TabIndex = 9
        '
        'cbTesselated
        '
        Me.cbTesselated.AutoSize = True
        Me.cbTesselated.Name = "cbTesselated"
        Me.cbTesselated.Text = "Tesselated"
        Me.cbTesselated.UseVisualStyleBackColor = True
        Me.cbTesselated.TabIndex = 10
        '
        'lblGrid
        '
        Me.lblGrid.AutoSize = True
        Me.lblGrid.Name = "lblGrid"
        Me.lblGrid.Text = "Grid:"
        Me.lblGrid.TabIndex = 11
        '
        'nuGrid
        '
        Me.nuGrid.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        Me.nuGrid.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuGrid.Name = "nuGrid"
        Me.nuGrid.Size = New System.Drawing.Size(140, 20)
        Me.nuGrid.Value = New Decimal(New Integer() {16, 0, 0, 0})
        Me.nuGrid.TabIndex = 12
        '
        'rbZPosHeight
        '
        Me.rbZPosHeight.AutoSize = True
        Me.rbZPosHeight.Checked = True
        Me.rbZPosHeight.Name = "rbZPosHeight"
        Me.rbZPosHeight.TabStop = True
        Me.rbZPosHeight.Text = "Z position and height:"
        Me.rbZPosHeight.UseVisualStyleBackColor = True
        Me.rbZPosHeight.TabIndex = 13
        '
        'nuZPos
        '
        Me.nuZPos.Maximum = New Decimal(New Integer() {32768, 0, 0, 0})
        Me.nuZPos.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.nuZPos.Name = "nuZPos"
        Me.nuZPos.Size = New System.Drawing.Size(140, 20)
        Me.nuZPos.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nuZPos.TabIndex = 14
        '
        'nuHeight
        '
        Me.nuHeight.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.nuHeight.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nuHeight.Name = "nuHeight"
        Me.nuHeight.Size = New System.Drawing.Size(140, 20)
        Me.nuHeight.Value = New Decimal(New Integer() {256, 0, 0, 0})
        Me.nuHeight.TabIndex = 15
        '
        'rbZMinMax
        '
        Me.rbZMinMax.AutoSize = True
        Me.rbZMinMax.Name = "rbZMinMax"
        Me.rbZMinMax.Text = "Z min and max:"
        Me.rbZMinMax.UseVisualStyleBackColor = True
        Me.rbZMinMax.TabIndex = 16
        '
        'nuZMin
        '
        Me.nuZMin.Maximum = New Decimal(New Integer() {32768, 0, 0, 0})
        Me.nuZMin.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.nuZMin.Name = "nuZMin"
        Me.nuZMin.Size = New System.Drawing.Size(140, 20)
        Me.nuZMin.Value = New Decimal(New Integer() {128, 0, 0, -2147483648})
        Me.nuZMin.TabIndex = 17
        '
        'nuZMax
        '
        Me.nuZMax.Maximum = New Decimal(New Integer() {32768, 0, 0, 0})
        Me.nuZMax.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.nuZMax.Name = "nuZMax"
        Me.nuZMax.Size = New System.Drawing.Size(140, 20)
        Me.nuZMax.Value = New Decimal(New Integer() {128, 0, 0, 0})
        Me.nuZMax.TabIndex = 18
        '
        'lblBevelScale
        '
        Me.lblBevelScale.AutoSize = True
        Me.lblBevelScale.Name = "lblBevelScale"
        Me.lblBevelScale.Text = "Bevel scale:"
        Me.lblBevelScale.TabIndex = 19
        '
        'nuBevelScale
        '
        Me.nuBevelScale.DecimalPlaces = 2
        Me.nuBevelScale.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nuBevelScale.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuBevelScale.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nuBevelScale.Name = "nuBevelScale"
        Me.nuBevelScale.Size = New System.Drawing.Size(140, 20)
        Me.nuBevelScale.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nuBevelScale.TabIndex = 20
        '
        'lblTexCeil
        '
        Me.lblTexCeil.AutoSize = True
        Me.lblTexCeil.Name = "lblTexCeil"
        Me.lblTexCeil.Text = "Ceiling texture:"
        Me.lblTexCeil.TabIndex = 21
        '
        'tbTexCeil
        '
        Me.tbTexCeil.Name = "tbTexCeil"
        Me.tbTexCeil.Size = New System.Drawing.Size(140, 20)
        Me.tbTexCeil.TabIndex = 22
        '
        'lblTexWal
        '
        Me.lblTexWal.AutoSize = True
        Me.lblTexWal.Name = "lblTexWal"
        Me.lblTexWal.Text = "Wall texture:"
        Me.lblTexWal.TabIndex = 23
        '
        'tbTexWal
        '
        Me.tbTexWal.Name = "tbTexWal"
        Me.tbTexWal.Size = New System.Drawing.Size(140, 20)
        Me.tbTexWal.TabIndex = 24
        '
        'lblTexFlr
        '
        Me.lblTexFlr.AutoSize = True
        Me.lblTexFlr.Name = "lblTexFlr"
        Me.lblTexFlr.Text = "Floor texture:"
        Me.lblTexFlr.TabIndex = 25
        '
        'tbTexFlr
        '
        Me.tbTexFlr.Name = "tbTexFlr"
        Me.tbTexFlr.Size = New System.Drawing.Size(140, 20)
        Me.tbTexFlr.TabIndex = 26
        '
        'lblActorClass
        '
        Me.lblActorClass.AutoSize = True
        Me.lblActorClass.Name = "lblActorClass"
        Me.lblActorClass.Text = "Actor class:"
        Me.lblActorClass.TabIndex = 27
        '
        'cmbActorClass
        '
        Me.cmbActorClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbActorClass.FormattingEnabled = True
        Me.cmbActorClass.Name = "cmbActorClass"
        Me.cmbActorClass.Size = New System.Drawing.Size(140, 21)
        Me.cmbActorClass.TabIndex = 28
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 578)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpZoom, Me.sbpDelta})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(884, 22)
        Me.StatusBar1.TabIndex = 2
        '
        'sbpZoom
        '
        Me.sbpZoom.Name = "sbpZoom"
        Me.sbpZoom.Width = 150
        '
        'sbpDelta
        '
        Me.sbpDelta.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpDelta.Name = "sbpDelta"
        '
        'Viewport1
        '
        Me.Viewport1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Viewport1.Location = New System.Drawing.Point(170, 0)
        Me.Viewport1.Name = "Viewport1"
        Me.Viewport1.Size = New System.Drawing.Size(714, 578)
        Me.Viewport1.TabIndex = 1
        '
        'dlgOpen
        '
        Me.dlgOpen.Filter = "T3D files (*.t3d)|*.t3d|All files (*.*)|*.*"
        '
        'dlgSave
        '
        Me.dlgSave.DefaultExt = "t3d"
        Me.dlgSave.Filter = "T3D files (*.t3d)|*.t3d|All files (*.*)|*.*"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 600)
        Me.Controls.Add(Me.Viewport1)
        Me.Controls.Add(Me.pnlTools)
        Me.Controls.Add(Me.StatusBar1)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.Text = "YCorridorMaker"
        CType(Me.nuEllipseSides, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuZPos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuZMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuZMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuBevelScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpDelta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTools.ResumeLayout(False)
        Me.pnlTools.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents menuFile As System.Windows.Forms.MenuItem
    Friend WithEvents menuNew As System.Windows.Forms.MenuItem
    Friend WithEvents menuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents menuSave As System.Windows.Forms.MenuItem
    Friend WithEvents menuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents menuLevelProps As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents menuExit As System.Windows.Forms.MenuItem
    Friend WithEvents pnlTools As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents cmbMode As System.Windows.Forms.ComboBox
    Friend WithEvents lblBuildMode As System.Windows.Forms.Label
    Friend WithEvents cmbBuildMode As System.Windows.Forms.ComboBox
    Friend WithEvents lblCsg As System.Windows.Forms.Label
    Friend WithEvents cmbCsg As System.Windows.Forms.ComboBox
    Friend WithEvents lblEllipseSides As System.Windows.Forms.Label
    Friend WithEvents nuEllipseSides As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbFromCenter As System.Windows.Forms.CheckBox
    Friend WithEvents cbProportional As System.Windows.Forms.CheckBox
    Friend WithEvents cbTesselated As System.Windows.Forms.CheckBox
    Friend WithEvents lblGrid As System.Windows.Forms.Label
    Friend WithEvents nuGrid As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbZPosHeight As System.Windows.Forms.RadioButton
    Friend WithEvents nuZPos As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbZMinMax As System.Windows.Forms.RadioButton
    Friend WithEvents nuZMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuZMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBevelScale As System.Windows.Forms.Label
    Friend WithEvents nuBevelScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTexCeil As System.Windows.Forms.Label
    Friend WithEvents tbTexCeil As System.Windows.Forms.TextBox
    Friend WithEvents lblTexWal As System.Windows.Forms.Label
    Friend WithEvents tbTexWal As System.Windows.Forms.TextBox
    Friend WithEvents lblTexFlr As System.Windows.Forms.Label
    Friend WithEvents tbTexFlr As System.Windows.Forms.TextBox
    Friend WithEvents lblActorClass As System.Windows.Forms.Label
    Friend WithEvents cmbActorClass As System.Windows.Forms.ComboBox
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents sbpZoom As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpDelta As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Viewport1 As YCorridorMaker.Viewport
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog

End Class
