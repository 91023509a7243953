Option Strict Off
Option Explicit On
Imports System.IO

Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private WithEvents BrowseFF As New clsBrowseFF
    ''' <summary>
    ''' -1 matches no column, so the first click on any column, including column 0, always sorts
    ''' ascending.
    ''' </summary>
    Private SortColumn As Integer = -1
    ''' <summary>
    ''' Until the first click this holds SortOrder's default, None.
    ''' </summary>
    Private SortDirection As SortOrder

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim SavedWidth As Integer
        ' The width is kept in the Visual Basic settings store under this assembly's name. The
        ' default "0" applies until a width has been saved, and any value of zero or below keeps
        ' the designed width.
        SavedWidth = CInt(GetSetting(My.Application.Info.AssemblyName, "Options", "Width", "0"))
        If SavedWidth > 0 Then Me.Width = SavedWidth
        ' The folder tree is lifted into the panel on BFF_Open's first callback.
        BrowseFF.Container = pnlFolders
    End Sub

    Private Sub frmMain_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Shown
        ' The tree opens on the process's current directory, which the tests set with ChDir. Its
        ' path reaches txtPath and the list through BrowseFF_BFF_PathChanged.
        BrowseFF.BFF_Open(CurDir)
    End Sub

    Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' This string is what frmMain_Load reads back. For example, a width of 712 is stored as
        ' "712".
        SaveSetting(My.Application.Info.AssemblyName, "Options", "Width", CStr(Me.Width))
        BrowseFF.BFF_Finalize()
    End Sub

    Private Sub pnlFolders_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pnlFolders.Resize
        ' The tree is kept filling the panel's whole client area each time the panel resizes.
        BrowseFF.BFF_ReSize(0, 0, pnlFolders.ClientSize.Width, pnlFolders.ClientSize.Height)
    End Sub

    Private Sub txtPath_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPath.KeyPress
        ' 13 is Enter.
        If Asc(eventArgs.KeyChar) = 13 Then
            ' Per the tests, a path that names no folder leaves the list as it was. Handled stops
            ' the text box from taking the Enter key itself.
            BrowseFF.BFF_ChangePath(txtPath.Text)
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Typed paths and selections in the tree both arrive here, so the path box and the list follow
    ''' the same folder.
    ''' </summary>
    Private Sub BrowseFF_BFF_PathChanged(ByVal vsPath As String) Handles BrowseFF.BFF_PathChanged
        txtPath.Text = vsPath
        ListFiles(vsPath)
    End Sub

    Private Sub ListFiles(ByVal vsFolder As String)
        Dim Item As ListViewItem
        lvwFiles.Items.Clear()
        ' GetFiles is not recursive, so subfolders and their files are not listed. Each file gets
        ' three cells: name, size, then date.
        For Each FilePath As String In Directory.GetFiles(vsFolder)
            Item = lvwFiles.Items.Add(Path.GetFileName(FilePath))
            ' Size and date are stored as text, so ListViewComparer must recognise numbers and
            ' dates to sort these columns properly.
            Item.SubItems.Add(CStr(GetFileSize(FilePath)))
            Item.SubItems.Add(CStr(GetExifDate(FilePath)))
        Next
    End Sub

    Private Sub lvwFiles_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwFiles.ColumnClick
        ' A second click on the same column reverses the order.
        If eventArgs.Column = SortColumn And SortDirection = SortOrder.Ascending Then
            SortDirection = SortOrder.Descending
        Else
            SortDirection = SortOrder.Ascending
        End If
        SortColumn = eventArgs.Column
        ' Assigning a sorter makes the ListView re-sort at once, with no separate Sort call.
        lvwFiles.ListViewItemSorter = New ListViewComparer(SortColumn, SortDirection)
    End Sub

    Private Sub cmdProperCase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProperCase.Click
        ' Only the name part changes, so "my notes.txt" becomes "My Notes.txt".
        MoveSelectedFiles(Function(vsPath) Path.Combine(Path.GetDirectoryName(vsPath), ToProper(Path.GetFileNameWithoutExtension(vsPath)) & Path.GetExtension(vsPath)))
    End Sub

    Private Sub cmdDateNames_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDateNames.Click
        ' A photo taken 2019-07-04 15:30:45 becomes "2019-07-04 15.30.45.jpg". Two files from the
        ' same second aim at one name, and the second of them is left in place by
        ' MoveSelectedFiles.
        MoveSelectedFiles(Function(vsPath) Path.Combine(Path.GetDirectoryName(vsPath), Format(GetExifDate(vsPath), "yyyy-MM-dd HH.mm.ss") & Path.GetExtension(vsPath)))
    End Sub

    Private Sub cmdDateFolders_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDateFolders.Click
        MoveSelectedFiles(AddressOf DateFolderPath)
    End Sub

    ''' <summary>
    ''' The file's place in the folder named by its date under its own folder; when that folder
    ''' cannot be made, the file stays where it is.
    ''' </summary>
    Private Function DateFolderPath(ByVal vsPath As String) As String
        Dim Folder As String = Path.Combine(Path.GetDirectoryName(vsPath), Format(GetExifDate(vsPath), "yyyy-MM-dd"))
        ' Returning the path unchanged makes MoveSelectedFiles skip this file, because Target then
        ' equals OldPath.
        If Not CreateFolder(Folder) Then Return vsPath
        Return Path.Combine(Folder, Path.GetFileName(vsPath))
    End Function

    ''' <summary>
    ''' Moves each selected file of the listed folder to the path that NewPath gives it, then
    ''' lists the folder again.
    ''' </summary>
    Private Sub MoveSelectedFiles(ByVal NewPath As Func(Of String, String))
        ' The folder is read once, so the moves and the final relisting use the same folder.
        Dim Folder As String = BrowseFF.SelectedFolder
        Dim OldPath As String
        Dim Target As String
        If lvwFiles.SelectedItems.Count = 0 Then
            MsgBox("Select the files first.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        For Each Item As ListViewItem In lvwFiles.SelectedItems
            ' Item.Text holds only the file name, so the list must show the files of
            ' SelectedFolder for this path to exist.
            OldPath = Path.Combine(Folder, Item.Text)
            Target = NewPath(OldPath)
            ' An unchanged name, such as a file already in proper case, needs no move.
            If Target <> OldPath Then
                Try
                    File.Move(OldPath, Target)
                Catch ex As IOException
                    ' File.Move overwrites nothing: where the name is taken, the file stays as it is.
                    MsgBox(ex.Message & vbCrLf & Item.Text & " is left as it is.", MsgBoxStyle.Exclamation)
                End Try
            End If
        Next
        ' Files moved into date folders drop out of this non-recursive list, and renamed files
        ' show their new names.
        ListFiles(Folder)
    End Sub
End Class
