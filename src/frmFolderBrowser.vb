Imports System.IO

Public Class frmFolderBrowser

    Public Sub New()
        MyBase.New()

        Me.Visible = False
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ' Whether this Form has been activated
    Private blnFormActivated As Boolean = False

#Region " Events "

    ' Add event FolderSelected to your class
    Public Event FolderSelected(ByVal strPath As String)

#End Region

#Region " Event Handlers "

    Private Sub frmFolderBrowser_Activated(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not blnFormActivated Then
            ' When the Form is activated for the first time, 
            ' set blnFormActivated to True
            blnFormActivated = True
        End If
    End Sub

    ''' <summary>
    ''' Losing focus dismisses the pop-up without a selection.
    ''' </summary>
    Private Sub frmFolderBrowser_Deactivate(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Hide this Form when it is no longer the active Form
        Me.Hide()
    End Sub

    Private Sub trvFolders_AfterSelect(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.TreeViewEventArgs) _
        Handles trvFolders.AfterSelect
        ' Setting SelectedNode while loading raises AfterSelect before the form is shown, so this
        ' guard keeps that preselection from reporting a folder or hiding the form.
        If blnFormActivated Then
            ' When a folder has been selected, fire event FolderSelected
            ' with the Folder name as the parameter and hide this Form
            RaiseEvent FolderSelected(CStr(trvFolders.SelectedNode.Tag))
            Me.Hide()
        End If
    End Sub

#End Region

#Region " Routines "

    Private Sub frmFolderBrowser_Resize(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Set trvFolders size when frmFolderBrowser is resized
        trvFolders.Width = Me.Width
        trvFolders.Height = Me.Height
    End Sub

    Public Property SelectedNode() As System.Windows.Forms.TreeNode
        Get
            Return objSelectedNode
        End Get
        Set(ByVal Value As System.Windows.Forms.TreeNode)
            objSelectedNode = Value
            ' This raises AfterSelect, so once the form has been activated, selecting through this
            ' property also fires FolderSelected and hides the form. The node must already belong
            ' to a TreeView.
            SelectedNode.TreeView.SelectedNode = SelectedNode
            SelectedNode.Expand()
        End Set
    End Property
    Private objSelectedNode As TreeNode

    Public Sub LoadFolders(ByVal strSelectedFolder As String)
        ' Load all the Folders from the root to the trvFolders
        LoadFoldersItem(trvFolders.Nodes, "", "\", _
            strSelectedFolder)
    End Sub

    ''' <summary>
    ''' Walks every folder on the device up front, one recursion level per folder depth.
    ''' </summary>
    Private Sub LoadFoldersItem(ByRef objNodes As TreeNodeCollection, _
        ByVal strParentPath As String, ByVal strPath As String, _
        ByVal strSelectedFolder As String)
        Dim subItemNode As TreeNode
        Dim strSubFolders() As String
        Dim strSubFolder As String
        Dim strPathName As String

        ' If the parent Folder is not given (assume the root) then
        ' set this Node's Path to "My Device"
        ' otherwise, strip off the parent Path from this Node's Path
        strPathName = strPath
        If strParentPath = "" Then
            ' The root shows as "My Device" but its Tag stays "\".
            strPathName = "My Device"
        Else
            If Not strParentPath.EndsWith(Path.DirectorySeparatorChar) Then strParentPath = strParentPath & Path.DirectorySeparatorChar
            ' Leaves just the folder's own name, e.g. parent "\Windows" becomes "\Windows\" and
            ' "\Windows\Fonts" shows as "Fonts".
            strPathName = strPath.Replace(strParentPath, "")
        End If

        ' Add this folder to the given Collection at each recursive call
        subItemNode = objNodes.Add(strPathName)
        ' Set the Tag to the Full Path so that selecting a Folder will
        ' return the Full Path
        subItemNode.Tag = strPath

        ' Exact string match, so case and any trailing backslash must agree with the Tag.
        If strSelectedFolder = strPath Then SelectedNode = subItemNode

        ' Obtain a list of all the subfolders
        strSubFolders = Directory.GetDirectories(strPath)

        'Loop through all the subdirectories and add them
        For Each strSubFolder In strSubFolders
            ' Each subfolder is added to the Nodes of its Parent Folder
            ' Deeper Folders are added due to the recursive call here
            LoadFoldersItem(subItemNode.Nodes, strPath, strSubFolder, _
                strSelectedFolder)
        Next
    End Sub

    Public Sub SelectFolder(ByVal strFolderName As String)
        SelectFolderItem(trvFolders.Nodes, strFolderName)
    End Sub

    ''' <summary>
    ''' Depth-first search that stops at the first node whose Tag matches, returning True; without a
    ''' match it returns False.
    ''' </summary>
    Private Function SelectFolderItem(ByVal objNodes As TreeNodeCollection, _
        ByVal strFolderName As String) As Boolean
        Dim objSubItemNode As TreeNode

        For Each objSubItemNode In objNodes
            If objSubItemNode.Tag = strFolderName Then
                SelectedNode = objSubItemNode
                Return True
            ElseIf objSubItemNode.Nodes.Count > 0 Then
                If SelectFolderItem(objSubItemNode.Nodes, strFolderName) Then
                    Return True
                End If
            End If
        Next
    End Function

#End Region

End Class
