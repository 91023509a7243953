Option Strict Off
Option Explicit On

Friend Class frmAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With SPI_GETWORKAREA, this call fills Rect with the desktop area not covered by the taskbar,
    ''' in screen pixels.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As Integer, ByRef lpvParam As Rect, ByVal fuWinIni As Integer) As Integer
    Private Const SPI_GETWORKAREA As Integer = 48
    Private Structure Rect
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure
    ''' <summary>
    ''' Places the form above the vertical middle. For example, with WorkBottom 1000 and Height 300,
    ''' top is CInt(357.14 - 150) = 207, and with WorkRight 1920 and Width 400, left is 760. Top is
    ''' clamped to the work area and left to its left edge.
    ''' </summary>
    Private Sub CenterForm()
        Dim WorkArea As Rect
        Dim WorkTop As Integer
        Dim WorkBottom As Integer
        Dim WorkLeft As Integer
        Dim WorkRight As Integer
        Dim FormTop As Integer
        Dim FormLeft As Integer
        SystemParametersInfo(SPI_GETWORKAREA, 0, WorkArea, 0)
        WorkTop = WorkArea.Top
        WorkBottom = WorkArea.Bottom
        WorkLeft = WorkArea.Left
        WorkRight = WorkArea.Right
        FormTop = CInt((WorkBottom / 2.8) - (Me.Height / 2))
        FormLeft = CInt(((WorkRight - Me.Width) / 2))
        If FormTop < WorkTop Then FormTop = WorkTop
        If FormTop > WorkBottom - Me.Height Then FormTop = WorkBottom - Me.Height
        If FormLeft < WorkLeft Then FormLeft = WorkLeft
        ' Only X and Y are flagged, so the zero width and height are ignored and the size stays
        ' the same.
        Me.SetBounds(FormLeft, FormTop, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
    End Sub

    Private Sub frmAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Click
        Me.Close()
    End Sub

    Private Sub frmAbout_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Code 27 is Escape.
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        If KeyAscii = 27 Then Me.Close()
        If KeyAscii = 0 Then eventArgs.Handled = True
        eventArgs.KeyChar = System.Convert.ToChar(KeyAscii)
    End Sub
    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call CenterForm()
        lblTitle.Text = My.Application.Info.ProductName
        lblCompanyName.Text = My.Application.Info.CompanyName
        lblVersion.Text = "By: Techincal Team" & vbCrLf & _
            "Version " & My.Application.Info.Version.Major & _
        "." & My.Application.Info.Version.Minor & _
        "." & My.Application.Info.Version.Revision & vbCrLf & _
            My.Application.Info.Copyright
        ' Showing and pumping messages here paints the dialog before the optional blocking sleep
        ' below, while Load has not yet returned.
        Me.Show()
        Application.DoEvents()

        'Keep the form on top of all other windows.
        Call SetWindowPos(Me.Handle.ToInt32, -1, 0, 0, 0, 0, 3)
        ' GetSetting reads the registry under the assembly name. A missing value gives "0", which
        ' leaves the dialog open until the user closes it.
        Dim SavedWidth As Integer
        SavedWidth = CInt(GetSetting(My.Application.Info.AssemblyName, "Options", "Width", "0"))
        If SavedWidth > 0 Then
            Me.CloseMe = 2500
        End If
    End Sub
    Private Sub frmAbout_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        frmMain.Activate()
        Me.Finalize()
    End Sub

    Private Sub lblDisclaimer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub lblTitle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblTitle.Click
        Me.Close()
    End Sub

    Private Sub lblVersion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblVersion.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The setter blocks the UI thread for Value milliseconds, so the form takes no input during
    ''' that time, and then closes it.
    ''' </summary>
    WriteOnly Property CloseMe() As Integer
        Set(ByVal Value As Integer)
            Sleep(Value)
            Me.Close()
        End Set
    End Property

    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Private Sub Image1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Image1.Click
        Me.Close()
    End Sub
End Class
