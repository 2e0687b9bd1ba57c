' Shared Win32 declarations, message and cursor constants, drawing style codes and a row-name
' array, available to the whole program.
Option Strict Off
Option Explicit On 
Module Module1

    Public Const STYLE_NONE = 0
    Public Const STYLE_ELLIPSE = 1
    Public Const STYLE_RECTANGLE = 2
    Public Const STYLE_ROUNDRECT = 3
    Public Const STYLE_FILLRECT = 4

    Public Const WM_LBUTTONDBLCLK As Integer = &H203
    Public Const WM_LBUTTONDOWN As Integer = &H201

    Public Const DTM_MONTHCAL As Integer = &H1008

    Public Const IDC_ARROW As Integer = 32512
    Public Const IDC_CROSS As Integer = 32515
    ''' <summary>
    ''' The cursor id goes in as an IntPtr, so IDC_ARROW or IDC_CROSS is passed as a converted
    ''' integer, with hInstance zero for system cursors.
    ''' </summary>
    Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursorA" (ByVal hInstance As IntPtr, ByVal lpCursorName As IntPtr) As IntPtr
    Declare Function GetSystemMetrics Lib "user32" (ByVal index As Integer) As Integer

    Public Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessage" _
           (ByVal hWnd As Integer, ByVal Msg As Integer, _
            ByVal wParam As Integer, ByRef lParam As Integer) As Integer

    ''' <summary>
    ''' The field order matches the Win32 RECT that DrawFrameControl receives by reference.
    ''' </summary>
    Structure RECT
        Public Left, Top, Right, Bottom As Integer
    End Structure

    Declare Function DrawFrameControl Lib "user32" (ByVal hdc As IntPtr, ByRef lprc As RECT, ByVal uType As Integer, ByVal uState As Integer) As Boolean

    ''' <summary>
    ''' The upper bound is inclusive, giving 301 slots, indices 0 to 300.
    ''' </summary>
    Public rowNames(300) As String
End Module
