Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents picView As System.Windows.Forms.PictureBox
    Friend WithEvents lblFileNro As System.Windows.Forms.Label
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuAnt As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPro As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPath As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFitScreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBestFit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNormal As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoom As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents objScrollHor As System.Windows.Forms.HScrollBar
    Friend WithEvents objScrollVert As System.Windows.Forms.VScrollBar
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuAnt = New System.Windows.Forms.MenuItem
        Me.mnuPro = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuZoom = New System.Windows.Forms.MenuItem
        Me.mnuFitScreen = New System.Windows.Forms.MenuItem
        Me.mnuBestFit = New System.Windows.Forms.MenuItem
        Me.mnuNormal = New System.Windows.Forms.MenuItem
        Me.mnuSep = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuPath = New System.Windows.Forms.MenuItem
        Me.picView = New System.Windows.Forms.PictureBox
        Me.lblFileNro = New System.Windows.Forms.Label
        Me.objScrollHor = New System.Windows.Forms.HScrollBar
        Me.objScrollVert = New System.Windows.Forms.VScrollBar
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuAnt)
        Me.mnuMain.MenuItems.Add(Me.mnuPro)
        Me.mnuMain.MenuItems.Add(Me.mnuTools)
        Me.mnuMain.MenuItems.Add(Me.MenuItem1)
        Me.mnuMain.MenuItems.Add(Me.mnuPath)
        '
        'mnuAnt
        '
        Me.mnuAnt.Text = "<"
        '
        'mnuPro
        '
        Me.mnuPro.Text = ">"
        '
        'mnuTools
        '
        Me.mnuTools.MenuItems.Add(Me.mnuZoom)
        Me.mnuTools.MenuItems.Add(Me.mnuSep)
        Me.mnuTools.MenuItems.Add(Me.mnuAbout)
        Me.mnuTools.Text = "Tools"
        '
        'mnuZoom
        '
        Me.mnuZoom.MenuItems.Add(Me.mnuFitScreen)
        Me.mnuZoom.MenuItems.Add(Me.mnuBestFit)
        Me.mnuZoom.MenuItems.Add(Me.mnuNormal)
        Me.mnuZoom.Text = "Zoom"
        '
        'mnuFitScreen
        '
        Me.mnuFitScreen.Checked = True
        Me.mnuFitScreen.Text = "Fit Screen"
        '
        'mnuBestFit
        '
        Me.mnuBestFit.Text = "Best Fit"
        '
        'mnuNormal
        '
        Me.mnuNormal.Text = "Normal"
        '
        'mnuSep
        '
        Me.mnuSep.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'MenuItem1
        '
        Me.MenuItem1.Enabled = False
        Me.MenuItem1.Text = "|"
        '
        'mnuPath
        '
        Me.mnuPath.Text = "Path"
        '
        'picView
        '
        Me.picView.Size = New System.Drawing.Size(222, 246)
        Me.picView.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'lblFileNro
        '
        Me.lblFileNro.Location = New System.Drawing.Point(5, 5)
        Me.lblFileNro.Size = New System.Drawing.Size(63, 15)
        Me.lblFileNro.Text = "1/1"
        '
        'objScrollHor
        '
        Me.objScrollHor.LargeChange = 50
        Me.objScrollHor.Location = New System.Drawing.Point(0, 252)
        Me.objScrollHor.Maximum = 91
        Me.objScrollHor.Size = New System.Drawing.Size(224, 16)
        Me.objScrollHor.SmallChange = 10
        Me.objScrollHor.Visible = False
        '
        'objScrollVert
        '
        Me.objScrollVert.LargeChange = 50
        Me.objScrollVert.Location = New System.Drawing.Point(224, 0)
        Me.objScrollVert.Maximum = 91
        Me.objScrollVert.Size = New System.Drawing.Size(16, 252)
        Me.objScrollVert.SmallChange = 10
        Me.objScrollVert.Visible = False
        '
        'frmMain
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.objScrollVert)
        Me.Controls.Add(Me.objScrollHor)
        Me.Controls.Add(Me.lblFileNro)
        Me.Controls.Add(Me.picView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuMain
        Me.Text = "ElviNia"
        Me.ClientSize = New System.Drawing.Size(240, 268)

    End Sub
End Class
