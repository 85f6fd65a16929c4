' A folder image viewer. Setting Folder runs SelecionarDiretorio, which rebuilds Files from the
' folder's .JPG and .BMP files and sets FileNro. Setting FileNro either clears picView or calls
' LoadImage, which sizes the picture by SizeMode. The menu and picture clicks step FileNro with
' wraparound. SizeModeChange records a new mode, updates the menu check marks and reloads the
' current image. In Normal mode the scroll bars pan picView by moving it to negative offsets.
Imports System.IO
Imports System.Collections

Public Class frmMain

    Public Shared Sub Main()
        Application.Run(New frmMain)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Events "

    Private blnFormLoaded As Boolean = False
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The mode is set before the folder so the folder's first image is laid out in BestFit.
        ' With Files still empty, that first LoadImage fails inside its Try and only clears the
        ' view.
        If Not blnFormLoaded Then
            SizeModeChange(SizeModeEnum.BestFit)
            Folder = "\"
            blnFormLoaded = True
        End If
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        picView.Width = Me.Width
        picView.Height = Me.Height
    End Sub

    Private WithEvents frmTempFolderBrowser As frmFolderBrowser
    Private Sub mnuPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPath.Click

        ' The browser form is created once and placed 80,50 inside this form in screen
        ' coordinates. Later clicks reuse it and only reselect the current folder.
        If frmTempFolderBrowser Is Nothing Then
            frmTempFolderBrowser = New frmFolderBrowser
            frmTempFolderBrowser.LoadFolders(Folder)
            Application.DoEvents()
            Dim objTempPoint As New Point(80, 50)
            objTempPoint = Me.PointToScreen(objTempPoint)
            frmTempFolderBrowser.Location = objTempPoint
            frmTempFolderBrowser.Height = Me.Height - 50
            frmTempFolderBrowser.Width = Me.Width - 80
        Else
            frmTempFolderBrowser.SelectFolder(Folder)
        End If

        frmTempFolderBrowser.Show()
    End Sub

    Private Sub frmTempFolderBrowser_FolderSelected(ByVal strPath As String) Handles frmTempFolderBrowser.FolderSelected
        ' A path that is not an existing directory is ignored by the Folder setter.
        Folder = strPath
    End Sub

    Private Sub mnuPro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPro.Click

        ' Wraps from the last file to the first; with 3 files, index 2 becomes 0. With no files
        ' nothing changes.
        If FileNro < Files.Count - 1 Then
            FileNro = FileNro + 1
        ElseIf Files.Count > 0 Then
            FileNro = 0
        End If
    End Sub

    Private Sub mnuAnt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAnt.Click

        ' From index 0 this wraps to the last file. With an empty list it gives -1, which clears
        ' the view.
        If FileNro > 0 Then
            FileNro = FileNro - 1
        Else
            FileNro = Files.Count - 1
        End If
    End Sub

    Private Sub mnuFitScreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFitScreen.Click
        SizeModeChange(SizeModeEnum.FitScreen)
    End Sub

    Private Sub mnuBestFit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBestFit.Click
        SizeModeChange(SizeModeEnum.BestFit)
    End Sub

    Private Sub mnuNormal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNormal.Click
        SizeModeChange(SizeModeEnum.Normal)
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        MsgBox("This is a FREE software" & vbCrLf & "You can distritute it freely" & vbCrLf & vbCrLf & "www.samplevendor.example/ElviNia", MsgBoxStyle.Information, "Sample Vendor")
    End Sub

    Private Sub picView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picView.Click
        mnuPro_Click(sender, e)
    End Sub


    Private Sub objScrollHor_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objScrollHor.ValueChanged
        ' Value 0 puts the image's left edge at 0, and larger values shift it left to show the
        ' overhang.
        picView.Left = objScrollHor.Value * -1
    End Sub

    Private Sub objScrollVert_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objScrollVert.ValueChanged
        picView.Top = objScrollVert.Value * -1
    End Sub

#End Region

#Region " Properties "

    Public Property Folder() As String
        Get
            Return strFolder
        End Get
        Set(ByVal Value As String)
            ' Only an existing directory is stored. Otherwise strFolder, Files and the shown image
            ' stay as they were.
            If SelecionarDiretorio(Value) Then
                strFolder = Value
            End If
        End Set
    End Property
    Private strFolder As String

    Public Property Files() As ArrayList
        Get
            ' Created lazily, so Files never returns Nothing.
            If objFiles Is Nothing Then objFiles = New ArrayList
            Return objFiles
        End Get
        Set(ByVal Value As ArrayList)
            objFiles = Value
        End Set
    End Property
    Private objFiles As ArrayList


    Public Property FileNro() As Integer
        Get
            Return intFileNro
        End Get
        Set(ByVal Value As Integer)
            intFileNro = Value

            ' -1 means no file: the old bitmap is disposed and the box emptied. Every other value
            ' goes through LoadImage, which clears the view itself if the index or file is bad.
            If intFileNro = -1 Then
                If Not picView.Image Is Nothing Then picView.Image.Dispose()
                picView.Image = Nothing
                picView.Update()
            Else
                LoadImage()
            End If

            Try
                ' Shown 1-based, so index 0 of 5 reads "1/5" and -1 reads "0/5".
                lblFileNro.Text = CStr(FileNro + 1) & "/" & Files.Count
            Catch objEx As Exception
            End Try
        End Set
    End Property
    Private intFileNro As Integer

    Public ReadOnly Property File() As String
        Get
            ' An index outside Files makes the ArrayList indexer throw; LoadImage, the only reader
            ' shown, catches this and clears the image.
            Return CStr(Files(FileNro))
        End Get
    End Property

    Public Enum SizeModeEnum
        Normal
        FitScreen
        BestFit
    End Enum
    Public Property SizeMode() As SizeModeEnum
        Get
            Return intSizeMode
        End Get
        Set(ByVal Value As SizeModeEnum)
            intSizeMode = Value
        End Set
    End Property
    Private intSizeMode As SizeModeEnum

#End Region

#Region " Protected "

    Private Function SelecionarDiretorio(ByVal strTempPath As String) As Boolean
        Dim blnReturn As Boolean = False

        ' Only files directly in the folder are listed. The extension is uppercased, so ".jpg"
        ' matches too, while ".jpeg" does not.
        If Directory.Exists(strTempPath) Then

            Dim strArquivos As String() = Directory.GetFiles(strTempPath)
            Files.Clear()

            Dim strFile As String
            Dim strTempExtension As String
            For Each strFile In strArquivos
                strTempExtension = Path.GetExtension(strFile).ToUpper()
                If strTempExtension = ".JPG" Or strTempExtension = ".BMP" Then Files.Add(strFile)
            Next

            ' Setting -1 first clears any image from the previous folder, so an empty folder shows
            ' nothing. For a non-empty folder, 0 then loads the first file.
            FileNro = -1
            If Files.Count > 0 Then FileNro = 0

            Try
                ' The device root "\" is shown as "My Device"; any other folder shows its last
                ' path component.
                If strTempPath = "\" Then
                    mnuPath.Text = "My Device"
                Else
                    mnuPath.Text = IO.Path.GetFileName(strTempPath)
                End If
            Catch objEx As Exception
            End Try

            blnReturn = True
        End If

        Return blnReturn
    End Function

    Private Sub LoadImage()
        Try
            ' A file that cannot be read as an image throws here and the catch below clears the
            ' view. Scroll bars are hidden on every load and shown again only in Normal mode. The
            ' picture shown before is released first.
            If Not picView.Image Is Nothing Then picView.Image.Dispose()
            picView.Image = New Bitmap(File)
            objScrollHor.Visible = False
            objScrollVert.Visible = False

            If SizeMode = SizeModeEnum.Normal Then
                picView.SizeMode = PictureBoxSizeMode.Normal
                picView.Width = picView.Image.Width
                picView.Height = picView.Image.Height

                ' Visible area leaves room for the opposite scroll bar. For example, a 403 wide
                ' image on a 240 wide form with a 13 wide bar leaves 227 visible, so Left is -88
                ' and 176 pixels overhang.
                Dim intTempWidth As Integer = Me.Width - objScrollVert.Width
                Dim intTempHeight As Integer = Me.Height - objScrollHor.Height

                ' The Double result is rounded when assigned to the Integer position. A negative
                ' Left, from an image larger than the visible area, is what the scroll Value takes
                ' its start from.
                picView.Left = (intTempWidth - picView.Width) / 2
                picView.Top = (intTempHeight - picView.Height) / 2
                objScrollHor.Visible = picView.Width > intTempWidth

                If objScrollHor.Visible Then
                    ' Scroll range is the hidden overhang, which a user reaches at Maximum -
                    ' LargeChange + 1; in the same example Maximum is 225 and Value 88, so
                    ' scrolling starts at the centred view.
                    objScrollHor.Maximum = picView.Width - intTempWidth + objScrollHor.LargeChange - 1
                    objScrollHor.Value = picView.Left * -1
                End If

                objScrollVert.Visible = picView.Height > intTempHeight

                If objScrollVert.Visible Then
                    objScrollVert.Maximum = picView.Height - intTempHeight + objScrollVert.LargeChange - 1
                    objScrollVert.Value = picView.Top * -1
                End If

            ElseIf SizeMode = SizeModeEnum.FitScreen Then
                ' Stretches to the whole form, ignoring the aspect ratio.
                picView.SizeMode = PictureBoxSizeMode.StretchImage
                picView.Width = Me.Width
                picView.Height = Me.Height
                picView.Left = 0
                picView.Top = 0
            ElseIf SizeMode = SizeModeEnum.BestFit Then
                picView.SizeMode = PictureBoxSizeMode.StretchImage
                picView.Width = picView.Image.Width
                picView.Height = picView.Image.Height

                ' Aspect ratio, e.g. 800x600 gives 1.333; on a 240 wide form a landscape image
                ' becomes 240x180. An image relatively taller than the form is fitted to the height
                ' instead.
                Dim dblAspectRatio As Double = picView.Image.Width / picView.Image.Height

                ' Continuing the 800x600 example on a 240x320 form, 1.333 exceeds 0.75, so the
                ' image fills the width and Top becomes (320 - 180) / 2 = 70. A 600x800 image has
                ' ratio 0.75, which is not greater, so it fills the height at 240x320.
                If dblAspectRatio > Me.Width / Me.Height Then
                    picView.Width = Me.Width
                    picView.Height = Me.Width / dblAspectRatio
                Else
                    picView.Height = Me.Height
                    picView.Width = Me.Height * dblAspectRatio
                End If

                picView.Left = (Me.Width - picView.Width) / 2
                picView.Top = (Me.Height - picView.Height) / 2
            End If

        Catch objEx As Exception
            ' Any load or layout failure, including an out of range index, leaves an empty picture
            ' box rather than an error.
            picView.Image = Nothing
        End Try

        picView.Update()
    End Sub

    Private Sub SizeModeChange(ByVal intOption As SizeModeEnum)
        SizeMode = intOption
        ' Exactly one of the three size menu items ends up checked. The current image is then
        ' reloaded so the new mode applies at once.
        mnuFitScreen.Checked = intOption = SizeModeEnum.FitScreen
        mnuBestFit.Checked = intOption = SizeModeEnum.BestFit
        mnuNormal.Checked = intOption = SizeModeEnum.Normal
        LoadImage()
    End Sub

#End Region

End Class
