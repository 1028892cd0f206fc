Option Strict Off
Option Explicit On


Module modTray
    ''' <summary>
    ''' Calls the ANSI entry point. dwMessage takes NIM_ADD, NIM_MODIFY or NIM_DELETE, and pnid is
    ''' passed ByRef so the structure is marshalled to the shell.
    ''' </summary>
    Public Declare Function Shell_NotifyIcon Lib "shell32" Alias "Shell_NotifyIconA" (ByVal dwMessage As Integer, ByRef pnid As NOTIFYICONDATA) As Boolean

    ''' <summary>
    ''' Field order and sizes follow the Win32 layout, with handles held as 32-bit Integers. cbSize
    ''' is meant to hold the structure's byte size.
    ''' </summary>
    Public Structure NOTIFYICONDATA
        Dim cbSize As Integer
        Dim hWnd As Integer
        Dim uId As Integer
        Dim uFlags As Integer
        Dim uCallbackMessage As Integer
        Dim hIcon As Integer
        ''' <summary>
        ''' Marshalled as an inline 64-character buffer, so longer tip text is cut off.
        ''' </summary>
        <VBFixedString(64), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, sizeconst:=64)> Dim szTip As String
    End Structure

    Public Const NIM_ADD As Short = 0
    Public Const NIM_MODIFY As Short = 1
    Public Const NIM_DELETE As Short = 2

    Public nid As NOTIFYICONDATA

    Public Const WM_MOUSEMOVE As Short = &H200S


    ''' <summary>
    ''' These are bit flags Or'd into uFlags to mark which of uCallbackMessage, hIcon and szTip the
    ''' shell should read.
    ''' </summary>
    Public Const NIF_MESSAGE As Short = &H1S
    Public Const NIF_ICON As Short = &H2S
    Public Const NIF_TIP As Short = &H4S

    Public Const WM_LBUTTONDBLCLK As Short = &H203S
    Public Const WM_LBUTTONDOWN As Short = &H201S
    Public Const WM_LBUTTONUP As Short = &H202S
    Public Const WM_RBUTTONDBLCLK As Short = &H206S
    Public Const WM_RBUTTONDOWN As Short = &H204S
    Public Const WM_RBUTTONUP As Short = &H205S

    Public Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    ''' <summary>
    ''' Mirrors the Win32 layout. With ABM_GETTASKBARPOS, SHAppBarMessage fills rc with the taskbar
    ''' bounds and uEdge with its screen edge.
    ''' </summary>
    Public Structure APPBARDATA
        Dim cbSize As Integer
        Dim hWnd As Integer
        Dim uCallbackMessage As Integer
        Dim uEdge As Integer
        Dim rc As RECT
        Dim lParam As Integer
    End Structure

    Private Declare Function SHAppBarMessage Lib "shell32.dll" (ByVal dwMessage As Integer, ByRef pData As APPBARDATA) As Integer

    Public Const ABM_GETTASKBARPOS As Integer = &H5

    ''' <summary>
    ''' Notify and nid are separate instances of the same type, so a change to one does not reach
    ''' the other.
    ''' </summary>
    Public Notify As NOTIFYICONDATA
    Public BarData As APPBARDATA
End Module
