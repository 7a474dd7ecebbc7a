<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowsPopup
    Inherits System.Windows.Forms.UserControl

    'UserControl1 remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WindowsPopup))
        Me.TreeListView1 = New Global.CyvoLio.SZVB.TreeListView.TreeListView()
        Me.ContainerColumnHeader1 = New Global.CyvoLio.SZVB.TreeListView.ContainerColumnHeader()
        Me.ContainerColumnHeader2 = New Global.CyvoLio.SZVB.TreeListView.ContainerColumnHeader()
        Me.ContainerColumnHeader3 = New Global.CyvoLio.SZVB.TreeListView.ContainerColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'TreeListView1
        '
        Me.TreeListView1.AllowHiddenColumns = False
        Me.TreeListView1.BorderStyle = Global.CyvoLio.SZVB.TreeListView.Enums.BorderStyleType.None
        Me.TreeListView1.Columns.AddRange(New Global.CyvoLio.SZVB.TreeListView.ContainerColumnHeader() {Me.ContainerColumnHeader1, Me.ContainerColumnHeader2, Me.ContainerColumnHeader3})
        Me.TreeListView1.DefaultFolderImages = False
        Me.TreeListView1.DefaultSelectedImageIndex = 0
        resources.ApplyResources(Me.TreeListView1, "TreeListView1")
        Me.TreeListView1.ImageList = Me.ImageList1
        Me.TreeListView1.Name = "TreeListView1"
        Me.TreeListView1.PathSeparator = "."
        '
        'ContainerColumnHeader1
        '
        resources.ApplyResources(Me.ContainerColumnHeader1, "ContainerColumnHeader1")
        '
        'ContainerColumnHeader2
        '
        resources.ApplyResources(Me.ContainerColumnHeader2, "ContainerColumnHeader2")
        '
        'ContainerColumnHeader3
        '
        resources.ApplyResources(Me.ContainerColumnHeader3, "ContainerColumnHeader3")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Fichier Fenetre.png")
        Me.ImageList1.Images.SetKeyName(1, "controle.png")
        '
        'WindowsPopup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreeListView1)
        Me.Name = "WindowsPopup"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeListView1 As Global.CyvoLio.SZVB.TreeListView.TreeListView
    Friend WithEvents ContainerColumnHeader1 As Global.CyvoLio.SZVB.TreeListView.ContainerColumnHeader
    Friend WithEvents ContainerColumnHeader2 As Global.CyvoLio.SZVB.TreeListView.ContainerColumnHeader
    Friend WithEvents ContainerColumnHeader3 As Global.CyvoLio.SZVB.TreeListView.ContainerColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
