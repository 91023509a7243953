''' <summary>
''' Tests the file helpers that the main window relies on: sizes, proper case, dates taken from EXIF
''' or from file creation, folder creation and list sorting. Each test uses files in a fresh
''' temporary folder. The date cases rewrite the test photo's bytes to give an unusable date or no
''' image at all, and each expects the creation time instead. The sorting case shows numbers and
''' dates compared by value rather than as text.
''' </summary>
Public Class ModFunctionsTests
    Private ReadOnly Folder As String = TestFolder.Make()

    <Fact>
    Public Sub GetFileSize_RoundsUpFromATenthOfAKilobyte_AndGivesZeroForAFileItCannotRead()
        File.WriteAllBytes(Path.Combine(Folder, "a.bin"), New Byte(1499) {})
        File.WriteAllBytes(Path.Combine(Folder, "b.bin"), New Byte(1099) {})
        ' 1500 bytes gives 2 and 1100 bytes gives 1. A missing file gives 0 rather than throwing.
        Assert.Equal(2L, GetFileSize(Path.Combine(Folder, "a.bin")))
        Assert.Equal(1L, GetFileSize(Path.Combine(Folder, "b.bin")))
        Assert.Equal(0L, GetFileSize(Path.Combine(Folder, "missing.bin")))
    End Sub

    <Fact>
    Public Sub ToProper_CapitalisesEachWord()
        Assert.Equal("My Holiday Photo", ToProper("my holiday photo"))
    End Sub

    <Fact>
    Public Sub GetExifDate_GivesWhenAPhotoWasTaken_ElseTheCreationTime()
        Dim Other As String = Path.Combine(Folder, "notes.txt")
        File.Copy(Photo, Path.Combine(Folder, "a.jpg"))
        File.WriteAllText(Other, "notes")
        Assert.Equal(New Date(2019, 7, 4, 15, 30, 45), GetExifDate(Path.Combine(Folder, "a.jpg")))
        Assert.Equal(File.GetCreationTime(Other), GetExifDate(Other))
    End Sub

    <Theory>
    <InlineData("0000:00:00 00:00:00")>
    <InlineData("2019:07:04_15:30:45")>
    <InlineData(Nothing)>
    Public Sub GetExifDate_GivesTheCreationTimeForAnUnusableDateOrAFileThatIsNoImage_AndClosesTheFile(ByVal TakenDate As String)
        Dim Jpeg As String = Path.Combine(Folder, "a.jpg")
        ' Code page 28591 maps each byte to one character, so the photo's bytes survive the string
        ' replace unchanged.
        Dim Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
        File.WriteAllText(Jpeg, If(TakenDate Is Nothing, "no image", Latin1.GetString(File.ReadAllBytes(Photo)).Replace("2019:07:04 15:30:45", TakenDate)), Latin1)
        Assert.Equal(File.GetCreationTime(Jpeg), GetExifDate(Jpeg))
        ' FileShare.None fails if GetExifDate left the file open.
        File.Open(Jpeg, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
    End Sub

    <Fact>
    Public Sub CreateFolder_MakesTheFolder_AndTakesOneThatExists()
        Dim NewFolder As String = Path.Combine(Folder, "2019-07-04")
        Assert.True(CreateFolder(NewFolder))
        Assert.True(Directory.Exists(NewFolder))
        ' A folder that already exists still gives True, so several files from one day can share a
        ' date folder.
        Assert.True(CreateFolder(NewFolder))
    End Sub

    <Fact>
    Public Sub ListViewComparer_ComparesNumbersAsNumbersDatesAsDatesElseText_AndDescendingReverses()
        Dim Early As New ListViewItem(New String() {"b", "9", CStr(#12/31/2018#)})
        Dim Late As New ListViewItem(New String() {"a", "10", CStr(#1/1/2019#)})
        ' As text, "9" and "12/31/2018" would come after "10" and "01/01/2019".
        Assert.True(New ListViewComparer(1, SortOrder.Ascending).Compare(Early, Late) < 0)
        Assert.True(New ListViewComparer(2, SortOrder.Ascending).Compare(Early, Late) < 0)
        ' Column 0 holds plain text, where "b" comes after "a".
        Assert.True(New ListViewComparer(0, SortOrder.Ascending).Compare(Early, Late) > 0)
        ' Descending flips the sign of each ascending result.
        Assert.True(New ListViewComparer(1, SortOrder.Descending).Compare(Early, Late) > 0)
        Assert.True(New ListViewComparer(2, SortOrder.Descending).Compare(Early, Late) > 0)
        Assert.True(New ListViewComparer(0, SortOrder.Descending).Compare(Early, Late) < 0)
        ' A row without the column compares as empty text.
        Assert.True(New ListViewComparer(1, SortOrder.Ascending).Compare(New ListViewItem("c"), Late) < 0)
    End Sub
End Class
