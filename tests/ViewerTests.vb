' Drives frmMain as its Main starts it (New frmMain, shown) through its menus, on a device root
' ("\", a folder of that name in the working directory) that the tests make with their own pictures.
Public Class ViewerTests
    Implements IDisposable

    Private Shared ReadOnly Pics As String = MakeDevice()
    Private ReadOnly objMain As New frmMain

    Public Sub New()
        objMain.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' OpenForms changes as forms are disposed, so ToList takes a copy first; disposing every
        ' open form, including any folder browser a test left behind, means the next test starts
        ' with only its own frmMain.
        For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            objForm.Dispose()
        Next
    End Sub

    ' \wide.jpg, \Docs\Pics with three pictures, a .jpg that is no picture and two other files,
    ' and \Empty with no picture. Returns the path of Pics as the program names it.
    Private Shared Function MakeDevice() As String
        ' The GUID in "N" format adds 32 hex digits with no hyphens, so each run builds its device
        ' in a fresh folder and never meets files from an earlier run.
        Dim strDevice As String = Path.Combine(Path.GetTempPath(), "ElviNia" & Guid.NewGuid().ToString("N"))
        Dim strPics As String = Path.Combine("\", "Docs", "Pics")
        Directory.CreateDirectory(Path.Combine(strDevice, strPics))
        Directory.CreateDirectory(Path.Combine(strDevice, "\", "Empty"))
        ' The files below are written by their "\"-based paths, so the working directory has to
        ' point at the device before the first picture is saved.
        Environment.CurrentDirectory = strDevice
        ' The sizes are chosen for the layout tests: 80x40 is exactly twice as wide as high, 40x60
        ' is portrait, 60x60 is square, and 600x500 is larger than the window, so Normal mode
        ' needs both scroll bars.
        Picture(Path.Combine("\", "wide.jpg"), 80, 40, Imaging.ImageFormat.Jpeg)
        Picture(Path.Combine(strPics, "one.jpg"), 40, 60, Imaging.ImageFormat.Jpeg)
        Picture(Path.Combine(strPics, "two.BMP"), 60, 60, Imaging.ImageFormat.Bmp)
        Picture(Path.Combine(strPics, "three.JPG"), 600, 500, Imaging.ImageFormat.Jpeg)
        Picture(Path.Combine(strPics, "skip.png"), 20, 20, Imaging.ImageFormat.Png)
        ' bad.jpg has a listed extension but cannot be decoded, so it counts in the file list yet
        ' shows no picture.
        File.WriteAllText(Path.Combine(strPics, "bad.jpg"), "no picture")
        File.WriteAllText(Path.Combine(strPics, "skip.txt"), "text")
        File.WriteAllText(Path.Combine("\", "Empty", "skip.txt"), "text")
        Return strPics
    End Function

    ''' <summary>
    ''' The Using block disposes the bitmap after saving, which releases the file before the form
    ''' tries to open it.
    ''' </summary>
    Private Shared Sub Picture(ByVal strPath As String, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal objFormat As Imaging.ImageFormat)
        Using objBitmap As New Bitmap(intWidth, intHeight)
            objBitmap.Save(strPath, objFormat)
        End Using
    End Sub

    ''' <summary>
    ''' Runs the message loop every 20 ms until objDone returns True or 5 seconds pass; it returns
    ''' quietly on timeout, so a failure shows up in the assertions that follow.
    ''' </summary>
    Private Shared Sub Pump(ByVal objDone As Func(Of Boolean))
        Dim datLimit As DateTime = DateTime.Now.AddSeconds(5)
        Do Until objDone() OrElse DateTime.Now > datLimit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Sub ShowFile(ByVal strName As String)
        ' IndexOf only matches entries built the same way as Path.Combine(Pics, name); an unknown
        ' name gives -1.
        objMain.FileNro = objMain.Files.IndexOf(Path.Combine(Pics, strName))
    End Sub

    Private Sub AssertZoom(ByVal objChecked As MenuItem)
        For Each objItem As MenuItem In objMain.mnuZoom.MenuItems
            ' Exactly the given item must be checked and every other zoom item unchecked.
            Assert.Equal(objItem Is objChecked, objItem.Checked)
        Next
    End Sub

    ' wide.jpg (80x40) in Best Fit fills the window's width and is centred in its height.
    Private Sub AssertBestFitOfWide()
        ' A 2:1 picture that fills the width is half as high; for example, a window 240 wide and
        ' 320 high gives a 240x120 view at y = (320 - 120) / 2 = 100.
        Dim intHeight As Integer = CInt(objMain.Width / 2)
        Assert.Equal(New Rectangle(0, CInt((objMain.Height - intHeight) / 2), objMain.Width, intHeight), objMain.picView.Bounds)
    End Sub

    <Fact>
    Public Sub StartOpensTheDeviceRootInBestFit()
        Assert.Equal("\", objMain.Folder)
        ' The root holds only wide.jpg, so the 1-based label reads 1 of 1.
        Assert.Equal("1/1", objMain.lblFileNro.Text)
        Assert.Equal("My Device", objMain.mnuPath.Text)
        AssertZoom(objMain.mnuBestFit)
        AssertBestFitOfWide()
    End Sub

    <Fact>
    Public Sub NextStepsOnAndWrapsToTheFirst()
        objMain.Folder = Pics
        Dim objFirst As Image = objMain.picView.Image
        objMain.mnuPro.PerformClick()
        Assert.Equal("2/4", objMain.lblFileNro.Text)
        ' The picture stepped away from is released (a disposed image has no size).
        Assert.Throws(Of ArgumentException)(Function() objFirst.Width)
        ' FileNro is zero-based, so 3 is the fourth and last file and the label reads 4/4 before
        ' the step wraps.
        objMain.FileNro = 3
        objMain.mnuPro.PerformClick()
        Assert.Equal("1/4", objMain.lblFileNro.Text)
        ' A tap on the picture steps on too.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(objMain.picView, {EventArgs.Empty})
        Assert.Equal("2/4", objMain.lblFileNro.Text)
    End Sub

    <Fact>
    Public Sub PreviousWrapsToTheLast()
        objMain.Folder = Pics
        ' From the first file, Previous wraps to the last.
        objMain.mnuAnt.PerformClick()
        Assert.Equal("4/4", objMain.lblFileNro.Text)
        objMain.mnuAnt.PerformClick()
        Assert.Equal("3/4", objMain.lblFileNro.Text)
    End Sub

    <Fact>
    Public Sub PathMenuChoosesAFolderFromTheTree()
        objMain.mnuPath.PerformClick()
        ' Single also asserts that the Path menu opened exactly one browser.
        Dim objBrowser As frmFolderBrowser = Application.OpenForms.OfType(Of frmFolderBrowser)().Single()
        ' Choices count once the window manager has activated the pop-up (it may have before this).
        Dim blnActivated As Boolean = False
        AddHandler objBrowser.Activated, Sub() blnActivated = True
        Pump(Function() blnActivated)
        Dim objRoot As TreeNode = objBrowser.trvFolders.Nodes(0)
        Assert.Equal("My Device", objRoot.Text)
        Dim objDocs As TreeNode = objRoot.Nodes.Cast(Of TreeNode)().Single(Function(objNode) objNode.Text = "Docs")
        ' Only folders appear as nodes: wide.jpg at the root is not listed, and Empty appears even
        ' though it holds no picture.
        Assert.Equal(New String() {"Docs", "Empty"}, objRoot.Nodes.Cast(Of TreeNode)().Select(Function(objNode) objNode.Text).OrderBy(Function(s) s))
        Assert.Equal("Pics", objDocs.Nodes(0).Text)

        Dim objRootPicture As Image = objMain.picView.Image
        ' Setting the selection alone, with no click, is enough to switch the form's folder and
        ' hide the browser, as the asserts below check.
        objBrowser.trvFolders.SelectedNode = objDocs.Nodes(0)
        Assert.Equal(Pics, objMain.Folder)
        Assert.Throws(Of ArgumentException)(Function() objRootPicture.Width)
        Assert.Equal("1/4", objMain.lblFileNro.Text)
        Assert.Equal("Pics", objMain.mnuPath.Text)
        Assert.False(objBrowser.Visible)
    End Sub

    <Fact>
    Public Sub ZoomMenuChecksTheModeAndLaysThePictureOut()
        objMain.mnuFitScreen.PerformClick()
        AssertZoom(objMain.mnuFitScreen)
        ' Fit Screen stretches the picture to the form's full size and ignores its proportions.
        Assert.Equal(New Rectangle(0, 0, objMain.Width, objMain.Height), objMain.picView.Bounds)
        objMain.mnuNormal.PerformClick()
        AssertZoom(objMain.mnuNormal)
        ' In Normal mode the picture box takes wide.jpg's own 80x40.
        Assert.Equal(New Size(80, 40), objMain.picView.Size)
        Assert.Equal(PictureBoxSizeMode.Normal, objMain.picView.SizeMode)
        objMain.mnuBestFit.PerformClick()
        AssertZoom(objMain.mnuBestFit)
        AssertBestFitOfWide()
    End Sub

    <Fact>
    Public Sub NormalModeScrollsALargePictureToItsEdges()
        objMain.Folder = Pics
        objMain.mnuNormal.PerformClick()
        ShowFile("three.JPG")
        ' Both bars are visible, so each one takes its thickness away from the area the picture is
        ' centred in.
        Dim intWidth As Integer = objMain.Width - objMain.objScrollVert.Width
        Dim intHeight As Integer = objMain.Height - objMain.objScrollHor.Height
        Assert.True(objMain.objScrollHor.Visible And objMain.objScrollVert.Visible)
        ' The picture is larger than that area, so the offsets are negative; for example, an area
        ' 220 wide gives (220 - 600) / 2 = -190.
        Assert.Equal(New Point(CInt((intWidth - 600) / 2), CInt((intHeight - 500) / 2)), objMain.picView.Location)
        Assert.Equal(-objMain.picView.Left, objMain.objScrollHor.Value)
        Assert.Equal(-objMain.picView.Top, objMain.objScrollVert.Value)

        ' The furthest a user can move each bar shows the picture's right and bottom edges.
        With objMain.objScrollHor
            ' A scroll bar's user-reachable maximum is Maximum - LargeChange + 1, not Maximum.
            .Value = .Maximum - .LargeChange + 1
        End With
        With objMain.objScrollVert
            .Value = .Maximum - .LargeChange + 1
        End With
        Assert.Equal(New Point(intWidth, intHeight), New Point(objMain.picView.Right, objMain.picView.Bottom))

        objMain.mnuFitScreen.PerformClick()
        ' Scroll bars are shown only in Normal mode.
        Assert.False(objMain.objScrollHor.Visible Or objMain.objScrollVert.Visible)
    End Sub

    <Fact>
    Public Sub AboutShowsTheMessageBox()
        Dim strCaption As String = Nothing
        ' The about box is modal, so PerformClick blocks until it closes; the timer ticks inside
        ' that box's message loop, records the caption of every form other than objMain and closes
        ' it.
        Using objTimer As New Timer With {.Interval = 200}
            AddHandler objTimer.Tick, Sub()
                                          For Each objBox As Form In Application.OpenForms.Cast(Of Form)().Where(Function(objForm) objForm IsNot objMain).ToList()
                                              strCaption = objBox.Text
                                              objBox.Close()
                                          Next
                                      End Sub
            objTimer.Start()
            objMain.mnuAbout.PerformClick()
        End Using
        Assert.Equal("Sample Vendor", strCaption)
    End Sub

    <Fact>
    Public Sub FolderListsOnlyJpgAndBmpAndIgnoresAMissingFolder()
        objMain.Folder = Pics
        ' Extensions match regardless of case, so .JPG and .BMP are listed while .png and .txt are
        ' not; the Ordinal sort keeps the expected order fixed.
        Assert.Equal(New String() {"bad.jpg", "one.jpg", "three.JPG", "two.BMP"}, objMain.Files.Cast(Of String)().Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s, StringComparer.Ordinal))
        ' Choosing a folder that does not exist leaves the folder, the list and the shown picture
        ' as they were.
        objMain.Folder = Path.Combine("\", "Missing")
        Assert.Equal(Pics, objMain.Folder)
        Assert.Equal(4, objMain.Files.Count)
        Assert.NotNull(objMain.picView.Image)

        ' A folder with no picture empties the view.
        objMain.Folder = Path.Combine("\", "Empty")
        ' With no pictures, the label shows 0 of 0.
        Assert.Equal("0/0", objMain.lblFileNro.Text)
        Assert.Null(objMain.picView.Image)
    End Sub

    <Fact>
    Public Sub BestFitFitsPortraitToTheHeightAndSquareToTheWidthAndAFileThatIsNoPictureClearsTheView()
        objMain.Folder = Pics
        ShowFile("one.jpg")
        ' Portrait 40x60 fits the height; for example, a window 320 high gives a width of 320 * 40
        ' / 60 = 213, which is narrower than the window.
        Assert.Equal(New Size(CInt(objMain.Height * 40 / 60), objMain.Height), objMain.picView.Size)
        ' The window is taller than wide, so a square picture fills its width.
        ShowFile("two.BMP")
        Assert.Equal(New Size(objMain.Width, objMain.Width), objMain.picView.Size)
        ShowFile("bad.jpg")
        ' The form clears the view rather than failing when a listed file cannot be loaded.
        Assert.Null(objMain.picView.Image)
    End Sub

End Class
