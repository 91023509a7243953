Imports System.Reflection

''' <summary>
''' What the tests share: a new folder for each test, the test photo, the program's settings key,
''' and the user's actions on a control.
''' </summary>
Friend Module TestFolder
    ' Its EXIF DateTimeOriginal is 2019:07:04 15:30:45.
    Friend ReadOnly Photo As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "photo-taken-2019-07-04-153045.jpg")

    Friend Function Make() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "QuickFileRenamer.Tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>The key under which the program keeps its settings.</summary>
    Friend Function AppName() As String
        Return Global.QuickFileRenamer.My.MyProject.Application.Info.AssemblyName
    End Function

    ''' <summary>Raises a control's event as a user's key or click does, e.g. Raise(Box, "OnKeyPress", ...).</summary>
    Friend Sub Raise(ByVal Target As Control, ByVal OnEvent As String, ByVal e As EventArgs)
        Target.GetType().GetMethod(OnEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, New Object() {e})
    End Sub
End Module

''' <summary>Answers each message box that opens while it runs, and counts them.</summary>
Friend Class MessageBoxAnswerer
    Implements IDisposable
    Private WithEvents Ticker As New Timer With {.Interval = 50}
    Friend Count As Integer

    Friend Sub New()
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each Box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            Count += 1
            Box.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class
