Partial Class frmFolderBrowser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents trvFolders As System.Windows.Forms.TreeView
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.trvFolders = New System.Windows.Forms.TreeView()
        '
        'trvFolders
        '
        Me.trvFolders.ImageIndex = -1
        Me.trvFolders.SelectedImageIndex = -1
        Me.trvFolders.Size = New System.Drawing.Size(170, 200)
        '
        'frmFolderBrowser
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ControlBox = False
        Me.Controls.Add(Me.trvFolders)
        Me.MaximizeBox = False
        Me.MinimizeBox = False

    End Sub

End Class
