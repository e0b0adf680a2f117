<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Viewport
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.ActorContextMenu = New System.Windows.Forms.ContextMenu
        Me.menuActorProps = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.menuResetRotation = New System.Windows.Forms.MenuItem
        Me.menuResetScale = New System.Windows.Forms.MenuItem
        Me.menuResetLocation = New System.Windows.Forms.MenuItem
        Me.menuLocationToGrid = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.menuMirrorX = New System.Windows.Forms.MenuItem
        Me.menuMirrorY = New System.Windows.Forms.MenuItem
        Me.menuTransformPermamently = New System.Windows.Forms.MenuItem
        Me.menuVertsToGrid = New System.Windows.Forms.MenuItem
        Me.menuTesselate = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.menuToFirst = New System.Windows.Forms.MenuItem
        Me.menuToLast = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.menuAdditive = New System.Windows.Forms.MenuItem
        Me.menuSubtractive = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.menuSolid = New System.Windows.Forms.MenuItem
        Me.menuSemisolid = New System.Windows.Forms.MenuItem
        Me.menuNonsolid = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.menuDuplicate = New System.Windows.Forms.MenuItem
        Me.menuCopy = New System.Windows.Forms.MenuItem
        Me.menuDelete = New System.Windows.Forms.MenuItem
        Me.LevelContextMenu = New System.Windows.Forms.ContextMenu
        Me.menuAddLight = New System.Windows.Forms.MenuItem
        Me.menuAddPathNode = New System.Windows.Forms.MenuItem
        Me.menuAddPlayerStart = New System.Windows.Forms.MenuItem
        Me.menuAddActor = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.menuPasteHere = New System.Windows.Forms.MenuItem
        Me.menuPaste = New System.Windows.Forms.MenuItem
        Me.menuLevelProperties = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'ActorContextMenu
        '
        Me.ActorContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuActorProps, Me.MenuItem4, Me.MenuItem20, Me.MenuItem2, Me.MenuItem3, Me.MenuItem6, Me.MenuItem11, Me.MenuItem16, Me.menuDuplicate, Me.menuCopy, Me.menuDelete})
        '
        'menuActorProps
        '
        Me.menuActorProps.Index = 0
        Me.menuActorProps.Text = "Actor properties"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 2
        Me.MenuItem20.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuResetRotation, Me.menuResetScale, Me.menuResetLocation, Me.menuLocationToGrid})
        Me.MenuItem20.Text = "Reset"
        '
        'menuResetRotation
        '
        Me.menuResetRotation.Index = 0
        Me.menuResetRotation.Text = "Rotation"
        '
        'menuResetScale
        '
        Me.menuResetScale.Index = 1
        Me.menuResetScale.Text = "Scale"
        '
        'menuResetLocation
        '
        Me.menuResetLocation.Index = 2
        Me.menuResetLocation.Text = "Move to origin"
        '
        'menuLocationToGrid
        '
        Me.menuLocationToGrid.Index = 3
        Me.menuLocationToGrid.Text = "Align location to grid"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuMirrorX, Me.menuMirrorY, Me.menuTransformPermamently, Me.menuVertsToGrid, Me.menuTesselate})
        Me.MenuItem2.Text = "Transform"
        '
        'menuMirrorX
        '
        Me.menuMirrorX.Index = 0
        Me.menuMirrorX.Text = "Mirror X"
        '
        'menuMirrorY
        '
        Me.menuMirrorY.Index = 1
        Me.menuMirrorY.Text = "Mirror Y"
        '
        'menuTransformPermamently
        '
        Me.menuTransformPermamently.Index = 2
        Me.menuTransformPermamently.Text = "Transform permamently"
        '
        'menuVertsToGrid
        '
        Me.menuVertsToGrid.Index = 3
        Me.menuVertsToGrid.Text = "Align verts to grid"
        '
        'menuTesselate
        '
        Me.menuTesselate.Index = 4
        Me.menuTesselate.Text = "Tesselate"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 4
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuToFirst, Me.menuToLast})
        Me.MenuItem3.Text = "Order"
        '
        'menuToFirst
        '
        Me.menuToFirst.Index = 0
        Me.menuToFirst.Text = "To first"
        '
        'menuToLast
        '
        Me.menuToLast.Index = 1
        Me.menuToLast.Text = "To last"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 5
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuAdditive, Me.menuSubtractive})
        Me.MenuItem6.Text = "CSG"
        '
        'menuAdditive
        '
        Me.menuAdditive.Index = 0
        Me.menuAdditive.Text = "Additive"
        '
        'menuSubtractive
        '
        Me.menuSubtractive.Index = 1
        Me.menuSubtractive.Text = "Subtractive"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 6
        Me.MenuItem11.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuSolid, Me.menuSemisolid, Me.menuNonsolid})
        Me.MenuItem11.Text = "Solidity"
        '
        'menuSolid
        '
        Me.menuSolid.Index = 0
        Me.menuSolid.Text = "Solid"
        '
        'menuSemisolid
        '
        Me.menuSemisolid.Index = 1
        Me.menuSemisolid.Text = "Semisolid"
        '
        'menuNonsolid
        '
        Me.menuNonsolid.Index = 2
        Me.menuNonsolid.Text = "Nonsolid"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 7
        Me.MenuItem16.Text = "-"
        '
        'menuDuplicate
        '
        Me.menuDuplicate.Index = 8
        Me.menuDuplicate.Text = "Duplicate"
        '
        'menuCopy
        '
        Me.menuCopy.Index = 9
        Me.menuCopy.Text = "Copy"
        '
        'menuDelete
        '
        Me.menuDelete.Index = 10
        Me.menuDelete.Text = "Delete"
        '
        'LevelContextMenu
        '
        Me.LevelContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuAddLight, Me.menuAddPathNode, Me.menuAddPlayerStart, Me.menuAddActor, Me.MenuItem14, Me.MenuItem9, Me.menuLevelProperties})
        '
        'menuAddLight
        '
        Me.menuAddLight.Index = 0
        Me.menuAddLight.Text = "Add Light here"
        '
        'menuAddPathNode
        '
        Me.menuAddPathNode.Index = 1
        Me.menuAddPathNode.Text = "Add PathNode here"
        '
        'menuAddPlayerStart
        '
        Me.menuAddPlayerStart.Index = 2
        Me.menuAddPlayerStart.Text = "Add PlayerStart here"
        '
        'menuAddActor
        '
        Me.menuAddActor.Index = 3
        Me.menuAddActor.Text = "Add Actor here"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 4
        Me.MenuItem14.Text = "-"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 5
        Me.MenuItem9.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuPasteHere, Me.menuPaste})
        Me.MenuItem9.Text = "Paste"
        '
        'menuPasteHere
        '
        Me.menuPasteHere.Index = 0
        Me.menuPasteHere.Text = "Here"
        '
        'menuPaste
        '
        Me.menuPaste.Index = 1
        Me.menuPaste.Text = "At original location"
        '
        'menuLevelProperties
        '
        Me.menuLevelProperties.Index = 6
        Me.menuLevelProperties.Text = "Level properties"
        '
        'Viewport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.DoubleBuffered = True
        Me.Name = "Viewport"
        Me.Size = New System.Drawing.Size(275, 274)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ActorContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents menuResetRotation As System.Windows.Forms.MenuItem
    Friend WithEvents menuResetScale As System.Windows.Forms.MenuItem
    Friend WithEvents menuResetLocation As System.Windows.Forms.MenuItem
    Friend WithEvents menuLocationToGrid As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents menuMirrorX As System.Windows.Forms.MenuItem
    Friend WithEvents menuMirrorY As System.Windows.Forms.MenuItem
    Friend WithEvents menuTransformPermamently As System.Windows.Forms.MenuItem
    Friend WithEvents menuVertsToGrid As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents menuAdditive As System.Windows.Forms.MenuItem
    Friend WithEvents menuSubtractive As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents menuSolid As System.Windows.Forms.MenuItem
    Friend WithEvents menuSemisolid As System.Windows.Forms.MenuItem
    Friend WithEvents menuNonsolid As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents menuDuplicate As System.Windows.Forms.MenuItem
    Friend WithEvents menuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents LevelContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents menuAddLight As System.Windows.Forms.MenuItem
    Friend WithEvents menuAddPathNode As System.Windows.Forms.MenuItem
    Friend WithEvents menuAddPlayerStart As System.Windows.Forms.MenuItem
    Friend WithEvents menuAddActor As System.Windows.Forms.MenuItem
    Friend WithEvents menuLevelProperties As System.Windows.Forms.MenuItem
    Friend WithEvents menuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents menuTesselate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents menuToFirst As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents menuPasteHere As System.Windows.Forms.MenuItem
    Friend WithEvents menuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents menuToLast As System.Windows.Forms.MenuItem
    Friend WithEvents menuActorProps As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem

End Class
