Imports System.Diagnostics

''' <summary>The splash and the main window as the program joins them, on the stand-in of stubs/.</summary>
Public Class FormTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own empty folder.
    ''' </summary>
    Private ReadOnly Folder As String = TestFolder.Make()
    Private Main As frmMain

    Public Sub New()
        ' The three files give known sizes: a photo with an EXIF date, 1500 bytes, and 10000
        ' bytes, which is larger than both.
        File.Copy(Photo, Path.Combine(Folder, "holiday beach.jpg"))
        File.WriteAllBytes(Path.Combine(Folder, "my notes.txt"), New Byte(1499) {})
        File.WriteAllBytes(Path.Combine(Folder, "big file.bin"), New Byte(9999) {})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing runs frmMain_FormClosed, which saves the width and calls BFF_Finalize. A form
        ' that a test has already closed is skipped.
        If Main IsNot Nothing AndAlso Not Main.IsDisposed Then Main.Close()
    End Sub

    ''' <summary>Opens the main window on the test's folder as the current folder.</summary>
    Private Sub OpenMain()
        ' frmMain_Shown opens the tree on CurDir, so the current directory must be set first.
        ChDir(Folder)
        Main = New frmMain
        Main.Show()
        ' DoEvents lets the Shown handler and the tree's callbacks fill txtPath and the list
        ' before the asserts run.
        Application.DoEvents()
    End Sub

    Private Function Listed() As String()
        ' Each row becomes one "name|size|date" string, so a whole row can be matched at once.
        Return Main.lvwFiles.Items.Cast(Of ListViewItem)().Select(Function(Item) String.Join("|", Item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(SubItem) SubItem.Text))).ToArray()
    End Function

    Private Function ListedNames() As String()
        Return Main.lvwFiles.Items.Cast(Of ListViewItem)().Select(Function(Item) Item.Text).ToArray()
    End Function

    Private Sub SelectFiles(ByVal ParamArray Names() As String)
        For Each Item As ListViewItem In Main.lvwFiles.Items
            ' Items not named are deselected, so calling SelectFiles with no names clears the
            ' selection.
            Item.Selected = Names.Contains(Item.Text)
        Next
    End Sub

    <Fact>
    Public Sub Splash_ShowsItsLabelsPlacedInTheWorkArea_AndEscapeClosesIt()
        ' A saved width of zero keeps the splash open until Escape, unlike the timed close checked
        ' in the next test.
        SaveSetting(AppName(), "Options", "Width", "0")
        Dim Splash As New frmAbout
        Splash.Show()
        Dim Info = Global.QuickFileRenamer.My.MyProject.Application.Info
        Assert.Equal(Info.ProductName, Splash.lblTitle.Text)
        Assert.Equal(Info.CompanyName, Splash.lblCompanyName.Text)
        Assert.StartsWith("By: ", Splash.lblVersion.Text)
        Assert.Contains("Version " & Info.Version.Major, Splash.lblVersion.Text)
        ' CenterForm puts the middle at the work area's bottom / 2.8, here the whole Xvfb screen.
        Assert.Equal(CInt((Screen.PrimaryScreen.Bounds.Width - Splash.Width) / 2), Splash.Left)
        Assert.Equal(CInt(Screen.PrimaryScreen.Bounds.Height / 2.8 - Splash.Height / 2), Splash.Top)
        ' Character 27 is Escape.
        Raise(Splash, "OnKeyPress", New KeyPressEventArgs(ChrW(27)))
        Assert.True(Splash.IsDisposed)
    End Sub

    <Fact>
    Public Sub Splash_ClosesItself2500msAfterItLoads_OnceTheMainWindowHasSavedItsWidth()
        SaveSetting(AppName(), "Options", "Width", "700")
        Dim Clock As Stopwatch = Stopwatch.StartNew()
        Dim Splash As New frmAbout
        Splash.Show()
        ' Show is expected to return only after the splash has closed itself. The elapsed time
        ' must be at least 2500 ms, with up to 10000 ms allowed.
        Assert.True(Splash.IsDisposed)
        Assert.InRange(Clock.ElapsedMilliseconds, 2500, 10000)
    End Sub

    <Fact>
    Public Sub MainWindow_SavesItsWidthWhenItCloses_AndTakesItBack()
        OpenMain()
        Main.Width = 712
        Main.Close()
        Assert.Equal("712", GetSetting(AppName(), "Options", "Width"))
        OpenMain()
        ' The new form reads the saved "712" in its Load handler.
        Assert.Equal(712, Main.Width)
    End Sub

    <Fact>
    Public Sub FolderTree_OpensOnTheCurrentFolder_AndFollowsAPathTypedIntoThePathBox()
        ' The second folder holds a single file, so the first list row shows which folder is
        ' listed.
        Dim Other As String = TestFolder.Make()
        File.WriteAllText(Path.Combine(Other, "other.txt"), "")
        OpenMain()
        Assert.Equal(Folder, Main.txtPath.Text)
        ' These are the three files the constructor wrote.
        Assert.Equal(3, Main.lvwFiles.Items.Count)
        ' The dialog's callback must outlive SHBrowseForFolder.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Main.txtPath.Text = Other
        ' Character 13 is Enter, which txtPath_KeyPress passes to BFF_ChangePath.
        Raise(Main.txtPath, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
        Assert.Equal("other.txt", Main.lvwFiles.Items(0).Text)
        Assert.Equal(Other, Main.txtPath.Text)
        ' A path that names no folder leaves the selection as it was.
        Main.txtPath.Text = Path.Combine(Other, "missing")
        Raise(Main.txtPath, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
        Assert.Equal("other.txt", Main.lvwFiles.Items(0).Text)
        ' The shell's call for an item with no file system path, such as id list 0 here, keeps the
        ' folder the dialog last selected.
        Dim BrowseFF As Object = GetType(frmMain).GetField("_BrowseFF", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Main)
        ' Reflection reads the private field behind BrowseFF. The arguments pass window 0, message
        ' 2 (BFFM_SELCHANGED), id list 0 and data 0.
        BrowseFF.GetType().GetMethod("BrowseCallbackProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(BrowseFF, New Object() {0, 2, 0, 0})
        Assert.Equal(Other, Main.txtPath.Text)
        Assert.Equal("other.txt", Main.lvwFiles.Items(0).Text)
    End Sub

    <Fact>
    Public Sub FileList_ShowsEachFilesNameSizeAndDate()
        OpenMain()
        ' The photo is listed with size 1 and its EXIF date. CStr is used so the date text matches
        ' ListFiles under the same culture.
        Assert.Contains("holiday beach.jpg|1|" & CStr(#7/4/2019 3:30:45 PM#), Listed())
        ' A file with no EXIF date shows its creation time, and its 1500 bytes show as 2.
        Assert.Contains("my notes.txt|2|" & CStr(File.GetCreationTime(Path.Combine(Folder, "my notes.txt"))), Listed())
    End Sub

    <Fact>
    Public Sub ColumnClick_SortsByThatColumn_AndASecondClickReverses()
        OpenMain()
        ' Column 1 is size, and sorting by number gives 1, 2, then the 10000-byte file.
        Raise(Main.lvwFiles, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal({"holiday beach.jpg", "my notes.txt", "big file.bin"}, ListedNames())
        Raise(Main.lvwFiles, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal({"big file.bin", "my notes.txt", "holiday beach.jpg"}, ListedNames())
    End Sub

    <Fact>
    Public Sub ProperCase_RenamesTheSelectedFiles_KeepingTheExtension()
        OpenMain()
        SelectFiles("my notes.txt", "big file.bin")
        Main.cmdProperCase.PerformClick()
        ' Ordinal order puts capitals first, so "Big File.bin" and "My Notes.txt" come before the
        ' unselected "holiday beach.jpg", which keeps its name.
        Assert.Equal({"Big File.bin", "My Notes.txt", "holiday beach.jpg"}, Directory.GetFiles(Folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        ' The list is reloaded after the moves.
        Assert.Contains("My Notes.txt", ListedNames())
    End Sub

    <Fact>
    Public Sub DateNames_RenamesTheSelectedFilesToTheirDate()
        OpenMain()
        SelectFiles("holiday beach.jpg")
        Main.cmdDateNames.PerformClick()
        Assert.True(File.Exists(Path.Combine(Folder, "2019-07-04 15.30.45.jpg")))
        Assert.False(File.Exists(Path.Combine(Folder, "holiday beach.jpg")))
    End Sub

    <Fact>
    Public Sub DateFolders_MovesTheSelectedFilesIntoFoldersNamedByTheirDate()
        ' The creation time is read before the move, because the date folder is named from it.
        Dim Created As String = Format(File.GetCreationTime(Path.Combine(Folder, "my notes.txt")), "yyyy-MM-dd")
        OpenMain()
        SelectFiles("holiday beach.jpg", "my notes.txt")
        Main.cmdDateFolders.PerformClick()
        Assert.True(File.Exists(Path.Combine(Folder, "2019-07-04", "holiday beach.jpg")))
        Assert.True(File.Exists(Path.Combine(Folder, Created, "my notes.txt")))
        ' Both selected files left the folder, so only "big file.bin" is still listed.
        Assert.Equal(1, Main.lvwFiles.Items.Count)
    End Sub

    <Fact>
    Public Sub Buttons_AskForASelection_AndLeaveAFileWhoseNewNameIsTaken()
        ' Taking the photo's date name in advance makes its move fail.
        File.WriteAllText(Path.Combine(Folder, "2019-07-04 15.30.45.jpg"), "taken")
        OpenMain()
        Using Boxes As New MessageBoxAnswerer
            SelectFiles()
            ' With nothing selected, the only box expected is the request to select files.
            Main.cmdDateNames.PerformClick()
            Assert.Equal(1, Boxes.Count)
            SelectFiles("holiday beach.jpg")
            ' The second box is the move's error, shown after the IOException.
            Main.cmdDateNames.PerformClick()
            Assert.Equal(2, Boxes.Count)
        End Using
        Assert.True(File.Exists(Path.Combine(Folder, "holiday beach.jpg")))
        ' The file already holding the name is not overwritten.
        Assert.Equal("taken", File.ReadAllText(Path.Combine(Folder, "2019-07-04 15.30.45.jpg")))
    End Sub
End Class
