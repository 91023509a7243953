Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports System.Drawing.Image
Imports System.Drawing.Imaging
Imports System.Text

Module modFunctions

    Public Function CreateFolder(ByVal vsPath As String) As Boolean
        Try
            If Not Directory.Exists(vsPath) Then
                Directory.CreateDirectory(vsPath)
            End If
            Return True
        Catch
            ' After the message the function returns False. An existing folder returns True.
            MsgBox("Unable to create Folder " & vsPath, MsgBoxStyle.Critical)
        End Try
    End Function

    Public Function GetFileSize(ByVal vsPath As String) As Long
        Try
            Dim file As New FileInfo(vsPath)
            ' The size is rounded to whole kilobytes after adding 0.4, so a fraction above about
            ' 0.1 rounds up. For example, 1500 bytes gives 1.46 + 0.4 = 1.86, stored as 2.
            GetFileSize = file.Length / 1024 + 0.4
        Catch
            ' A file that cannot be read reports 0, the same as a very small file.
            GetFileSize = 0
        End Try
    End Function

    Public Function ToProper(ByVal vsString As String) As String
        Dim tCulture As CultureInfo
        Dim tText As TextInfo
        Dim vsNewTitle As String
        tCulture = Thread.CurrentThread.CurrentCulture
        tText = tCulture.TextInfo
        vsNewTitle = tText.ToTitleCase(vsString)
        ToProper = vsNewTitle
    End Function

    Public Function GetExifDate(ByVal vsPath As String) As Date
        ' The creation time is returned when the file is not a JPEG or has no usable date.
        GetExifDate = File.GetCreationTime(vsPath)
        Dim myImageExtension As String = Path.GetExtension(vsPath).ToLower()
        If myImageExtension = ".jpg" Or myImageExtension = ".jpeg" Then
            Dim fs As New FileStream(vsPath.Trim, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim myImage As Image = Nothing
            Dim myPropertyItem As PropertyItem
            Dim myProperty As Byte()
            Dim value As String = ""
            Dim sTemp() As String
            Try
                ' Loaded from the path: under Mono an image loaded from a stream lists no properties.
                myImage = Image.FromFile(vsPath.Trim)
                For i As Integer = 0 To myImage.PropertyIdList.Length() - 1
                    myPropertyItem = myImage.GetPropertyItem(myImage.PropertyIdList(i))
                    myProperty = myPropertyItem.Value
                    If myImage.PropertyIdList(i) = 36867 Then
                        value = Encoding.ASCII.GetString(myProperty)
                        If value.Trim().Length > 1 Then
                            sTemp = value.Trim.Split(New Char() {" "c})
                            ' Only the date part has its colons turned into dashes, so CDate can parse
                            ' it while the time part keeps its colons.
                            value = sTemp(0).Replace(":", "-") & " " & sTemp(1)
                            GetExifDate = CDate(value)
                        End If
                        ' The scan stops at the first property with this id, even when its value was
                        ' too short to use.
                        Exit For
                    End If
                Next
            Catch
                ' An image that cannot be read, or a date such as 0000:00:00 00:00:00 or one with
                ' no time, keeps the creation time.
            Finally
                fs.Close()
                If myImage IsNot Nothing Then myImage.Dispose()
            End Try
        End If
    End Function
End Module

'Implements the System.Collections.IComparer interface to create a custom Comparer.
Class ListViewComparer
    Implements System.Collections.IComparer

    'Private variables that store the column number and the sort order.
    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder

    '<summary>Default constructor of the custom file comparer.
    'column_number, defines the basis of the comparison, being the column clicked on
    'sort_order, tells if the sort should be ascending or descending</summary>
    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)

        'Saves the column number and sort order.
        m_ColumnNumber = column_number
        m_SortOrder = sort_order

    End Sub

    '<summary>Comparer method that implements System.Collections.IComparer.</summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        'Casts the objects to ListViewItems.
        Dim itemX As ListViewItem = DirectCast(x, ListViewItem)
        Dim itemY As ListViewItem = DirectCast(y, ListViewItem)

        'Grabs the sub-item values to be compared.
        Dim SubItemX As String
        Dim SubItemY As String

        ' A missing column compares as empty text instead of throwing.
        If itemX.SubItems.Count <= m_ColumnNumber Then
            SubItemX = ""
        Else
            SubItemX = itemX.SubItems(m_ColumnNumber).Text
        End If

        If itemY.SubItems.Count <= m_ColumnNumber Then
            SubItemY = ""
        Else
            SubItemY = itemY.SubItems(m_ColumnNumber).Text
        End If

        'Determines the sort order and returns the correct result.
        If m_SortOrder = SortOrder.Ascending Then
            If IsNumeric(SubItemX) And IsNumeric(SubItemY) Then
                Return Val(SubItemX).CompareTo(Val(SubItemY))
            ElseIf IsDate(SubItemX) And IsDate(SubItemY) Then
                Return Date.Parse(SubItemX).CompareTo(Date.Parse(SubItemY))
            Else
                Return [String].Compare(SubItemX, SubItemY)
            End If
        Else
            ' Descending order swaps the operands instead of negating the result.
            If IsNumeric(SubItemX) And IsNumeric(SubItemY) Then
                Return Val(SubItemY).CompareTo(Val(SubItemX))
            ElseIf IsDate(SubItemX) And IsDate(SubItemY) Then
                Return Date.Parse(SubItemY).CompareTo(Date.Parse(SubItemX))
            Else
                Return [String].Compare(SubItemY, SubItemX)
            End If
        End If

    End Function

End Class
