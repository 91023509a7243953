' Hosts the shell's folder-browse dialog off-screen and moves its tree view into a caller-supplied
' container, so folder picking happens inside the caller's own window. BFF_Open shows the dialog.
' Its callback records the dialog and tree handles in fields, reparents the tree into Container,
' and raises BFF_PathChanged on each selection change. Container must be set before BFF_Open,
' because the callback reads it during initialization. BFF_ChangePath, BFF_ReSize and TaskbarHide
' act through the recorded handles, and BFF_Finalize gives the tree back to the dialog and closes
' it.
Option Explicit On

Public Class clsBrowseFF

    ''' <summary>
    ''' Fields follow the shell BROWSEINFO layout in order, with handles and pointers held as 32-bit
    ''' Integers.
    ''' </summary>
    Private Structure BrowseInfo
        Dim hwndOwner As Integer
        Dim pIDLRoot As Integer
        Dim pszDisplayName As Integer
        Dim lpszTitle As Integer
        Dim ulFlags As Integer
        Dim lpfnCallback As DELBrowseCallbackProc
        Dim lParam As Integer
        Dim iImage As Integer
    End Structure

    ''' <summary>
    ''' Called as (dialog handle, message, message lParam, lParam given in BrowseInfo); on
    ''' BFFM_SELCHANGED the third argument is the PIDL of the new selection.
    ''' </summary>
    Private Delegate Function DELBrowseCallbackProc(ByVal hwnd As Integer, ByVal uMsg As Integer, ByVal lp As Integer, ByVal pData As Integer) As Integer

    Private Const BIF_BROWSEINCLUDEFILES As Integer = &H4000
    Private Const BIF_STATUSTEXT As Integer = &H4

    Private Const BIF_RETURNONLYFSDIRS As Short = &H1
    Private Const MAX_PATH As Short = 260



    Private Declare Function GetWindowRect Lib "user32" (ByVal hWnd As Integer, ByRef lpRect As RECT) As Integer
    Private Declare Function MoveWindow Lib "user32" (ByVal hWnd As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer
    Private Declare Function DestroyWindow Lib "user32" (ByVal hWnd As Integer) As Integer
    Private Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer
    Private Declare Function SetParent Lib "user32" Alias "SetParent" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer

    Private Const WM_USER As Integer = &H400
    ''' <summary>
    ''' WM_USER + 102 is &amp;H466; sent with wParam 1, lParam is a path string rather than a PIDL.
    ''' </summary>
    Private Const BFFM_SETSELECTION As Integer = WM_USER + 102
    Private Const BFFM_INITIALIZED As Short = 1
    Private Const BFFM_SELCHANGED As Short = 2
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer


    Private Const WM_MOVE As Integer = &H3
    Private Const GWL_WNDPROC As Short = (-4S)

    Private Declare Function SHBrowseForFolder Lib "shell32" (ByRef lpbi As BrowseInfo) As Integer
    Private Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidList As Integer, ByVal lpBuffer As String) As Integer
    Private Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal lpString1 As String, ByVal lpString2 As String) As Integer
    Private Declare Function GetWindow Lib "user32" (ByVal hWnd As Integer, ByVal wCmd As Integer) As Integer
    Private Declare Function GetDesktopWindow Lib "user32" () As Integer
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hWnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Private Declare Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal hWnd As Integer, ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer

    ''' <summary>
    ''' These handles are zero until BFFM_INITIALIZED reaches the callback, so the public methods
    ''' that use them act on nothing before then.
    ''' </summary>
    Private DialogWindow As Integer
    Private SysTreeWindow As Integer
    Private CancelbuttonWindow As Integer
    Dim strSelectedFolder As String
    ' Kept for the dialog's life, so that its callback stays alive after SHBrowseForFolder.
    Dim udtBI As BrowseInfo
    ''' <summary>
    ''' Must expose Handle (IntPtr), Width and Height, read late-bound by GrabTV.
    ''' </summary>
    Dim BFF_Container As Object

    Private Const GW_NEXT As Short = 2
    Private Const GW_CHILD As Short = 5

    Private Const WM_CLOSE As Integer = &H10

    Public Event BFF_PathChanged(ByVal vsPath As String)

    Public Property Container() As Object
        Get
            Return BFF_Container
        End Get
        Set(ByVal value As Object)
            BFF_Container = value
        End Set
    End Property

    ''' <summary>
    ''' Before any selection change, this is StartDir from BFF_Open.
    ''' </summary>
    Public ReadOnly Property SelectedFolder() As String
        Get
            Return StripNulls(strSelectedFolder)
        End Get
    End Property

    Public Sub BFF_Open(ByVal StartDir As String, Optional ByRef IncludeFiles As Boolean = False)
        Dim lpIDList As Integer     ' Declare variable
        Dim szTitle As String
        szTitle = ""
        ' The trailing Chr(0) ends the string for the BFFM_SETSELECTION sent at initialization.
        strSelectedFolder = StartDir & Chr(0)

        udtBI.hwndOwner = GetDesktopWindow
        udtBI.lpszTitle = lstrcat(szTitle, "")
        ' Limits the dialog to file-system folders and adds a status line; IncludeFiles also lists
        ' files.
        udtBI.ulFlags = BIF_STATUSTEXT Or BIF_RETURNONLYFSDIRS

        If IncludeFiles = True Then
            udtBI.ulFlags = udtBI.ulFlags Or BIF_BROWSEINCLUDEFILES
        End If

        udtBI.lpfnCallback = AddressOf BrowseCallbackProc
        ' The dialog stays open after this call returns, until BFF_Finalize.
        lpIDList = SHBrowseForFolder(udtBI)
    End Sub

    Public Sub BFF_ChangePath(ByRef mPath As String)
        ' strSelectedFolder changes only when the dialog selects the path (BFFM_SELCHANGED).
        SendMessage(DialogWindow, BFFM_SETSELECTION, 1, mPath & Chr(0))
    End Sub
    ''' <summary>
    ''' The tree is put back under the dialog first, so it is closed and destroyed together with the
    ''' dialog.
    ''' </summary>
    Public Sub BFF_Finalize()
        SetParent(SysTreeWindow, DialogWindow)
        SendMessage(DialogWindow, WM_CLOSE, 1, "0")
        DestroyWindow(DialogWindow)
    End Sub

    ''' <summary>
    ''' Coordinates are relative to the tree's current parent, which after GrabTV is the container.
    ''' </summary>
    Public Sub BFF_ReSize(ByRef mLeft As Integer, ByRef mTop As Integer, ByRef mWidth As Integer, ByRef mHeight As Integer)
        MoveWindow(SysTreeWindow, mLeft, mTop, mWidth, mHeight, True)
    End Sub

    Public Sub TaskbarHide()
        ShowWindow(DialogWindow, 0)
    End Sub

    Private Function BrowseCallbackProc(ByVal hwnd As Integer, ByVal uMsg As Integer, ByVal lp As Integer, ByVal pData As Integer) As Integer
        Dim ChildWindow As Integer
        Dim szClassName As String = ""
        Dim ret As Integer
        Dim szTmp As String
        Dim ButtonText As String = ""

        ' The API calls write into these buffers, so they need room first. GetClassName gets 14
        ' characters, which fits "SysTreeView32" (13) plus its null, and Substring(0, 13) needs at
        ' least 13 characters.
        szClassName = szClassName.PadLeft(14, " "c)
        ButtonText = ButtonText.PadLeft(100, " "c)

        ' Any error in the callback is skipped, so the callback still returns 0 to the shell.
        On Error Resume Next

        DialogWindow = hwnd
        Select Case uMsg
            Case BFFM_INITIALIZED
                ' With a 1920-pixel-wide primary screen, the 480x480 dialog starts at x = 1920,
                ' just past the right edge.
                MoveWindow(DialogWindow, Screen.PrimaryScreen.Bounds.Width, 0, 480, 480, True)
                SendMessage(hwnd, BFFM_SETSELECTION, 1, strSelectedFolder)

                ChildWindow = GetWindow(DialogWindow, GW_CHILD)
                ' Walks each direct child of the dialog, matching on class-name prefixes.
                Do While ChildWindow <> 0

                    GetClassName(ChildWindow, szClassName, 14)
                    If szClassName.Substring(0, 6) = "Button" Then
                        GetWindowText(ChildWindow, ButtonText, 100)
                        ' The button text is compared case-insensitively, so "Cancel" matches.
                        If ButtonText.Substring(0, 6).ToUpper() = "CANCEL" Then
                            CancelbuttonWindow = ChildWindow
                        End If
                    End If
                    If szClassName.Substring(0, 13) = "SysTreeView32" Then
                        SysTreeWindow = ChildWindow
                    End If
                    ChildWindow = GetWindow(ChildWindow, GW_NEXT)
                Loop
                GrabTV(BFF_Container)

            Case BFFM_SELCHANGED
                ' Gives a 260-character buffer; a path such as "C:\Temp" comes back
                ' null-terminated and padded with spaces.
                szTmp = Space(MAX_PATH)
                ret = SHGetPathFromIDList(lp, szTmp)              ' Extract the path
                ' When the selection has no file system path, strSelectedFolder keeps the previous
                ' path, and the event gives that path.
                If ret > 0 Then
                    strSelectedFolder = szTmp
                End If
                szTmp = StripNulls(strSelectedFolder)
                RaiseEvent BFF_PathChanged(szTmp)
                ' The dialog window is hidden again on each selection change.
                TaskbarHide()
        End Select

        BrowseCallbackProc = 0          ' Return Zero
    End Function


    ''' <summary>
    ''' Cuts at the first null: "C:\Temp" &amp; Chr(0) &amp; "   " gives "C:\Temp", and a string
    ''' without a null is returned unchanged.
    ''' </summary>
    Private Function StripNulls(ByVal Value As String) As String
        Dim I As Integer
        I = Value.IndexOf(Chr(0))
        If I > -1 Then
            StripNulls = Value.Remove(I, Value.Length - I)
        Else
            StripNulls = Value
        End If
    End Function

    Private Sub GrabTV(ByRef mNewOwner As Object)
        Dim NewRect As RECT
        ' The tree is placed at 0,0 in the container and sized to the container's Width and
        ' Height.
        SetParent(SysTreeWindow, mNewOwner.Handle.ToInt32)
        GetWindowRect(mNewOwner.Handle.ToInt32, NewRect)
        BFF_ReSize(0, 0, mNewOwner.Width, mNewOwner.Height)
    End Sub

    Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure


End Class
