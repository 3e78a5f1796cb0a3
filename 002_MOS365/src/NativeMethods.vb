''' <summary>
''' Declares the Win32 entry points, structures and numeric constants that the program passes to
''' shell32, user32, gdi32, Shcore, advapi32 and the ECISKUtil library. The declarations are grouped
''' by use: file icons, window placement and messaging, DPI, the clipboard, finding and enumerating
''' windows, system menus, hit testing and the registry. The enums and structures are the argument
''' types of the declarations beside them; for example, WINDOWPLACEMENT holds POINTAPI and RECT
''' values for GetWindowPlacement. Declare statements without a character set marshal strings as
''' ANSI, and several aliases name the A functions to match.
''' </summary>
Public Class NativeMethods

    ''' <summary>
    ''' Flag bits for the uFlags argument of SHGetFileInfo. SHGFI_ICON makes it fill hIcon, and a
    ''' size flag is OR-ed in: SHGFI_ICON Or SHGFI_SMALLICON gives &amp;H101, while SHGFI_LARGEICON
    ''' is zero and leaves &amp;H100 unchanged.
    ''' </summary>
    Friend Const SHGFI_ICON As Integer = &H100
    Friend Const SHGFI_LARGEICON As Integer = &H0
    Friend Const SHGFI_SMALLICON As Integer = &H1

    ''' <summary>
    ''' Pass Marshal.SizeOf of SHFILEINFO as cbFileInfo. When SHGFI_ICON is set, the icon handle
    ''' placed in hIcon belongs to the caller and has to be released with DestroyIcon.
    ''' </summary>
    Friend Declare Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr

    Friend Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        ''' <summary>
        ''' The Declare has no charset modifier, so it binds as ANSI and these fixed buffers marshal
        ''' inline as 260 and 80 single-byte characters.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure

#Region "ウィンドウプロシージャ専用処理"

    Friend Enum ShowWindowStatuses As Integer
        SW_HIDE = 0
        ''' <summary>最小化</summary>
        SW_MINIMIZE = 6
        SW_RESTORE = 9
        SW_SHOW = 5
        ''' <summary>最大化して表示</summary>
        SW_SHOWMAXIMIZED = 3
        SW_SHOWMINIMIZED = 2
        SW_SHOWMINNOACTIVE = 7
        ''' <summary>現在の状態で表示</summary>
        SW_SHOWNA = 8
        SW_SHOWNOACTIVATE = 4
        ''' <summary>
        ''' ウィンドウの状態を元に戻す（最大化・最小化されていた場合は解除する）</summary>
        SW_SHOWNORMAL = 1
        SW_SHOWDEFAULT = 10
    End Enum

    ''' <summary>
    ''' Set length to the structure size before calling GetWindowPlacement: three Integers (12
    ''' bytes), two POINTAPI (16) and a RECT (16) make 44 bytes.
    ''' </summary>
    Friend Structure WINDOWPLACEMENT
        Public length As Integer
        Public flags As Integer
        Public showCmd As Integer
        Public ptMinPosition As POINTAPI
        Public ptMaxPosition As POINTAPI
        Public rcNormalPosition As RECT
    End Structure

    Friend Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure


    Friend Declare Function GetWindowPlacement Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Integer
    Friend Declare Function ShowWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nCmdShow As ShowWindowStatuses) As Integer
    ''' <summary>
    ''' ポストメッセージ制御用Consts定義
    ''' </summary>
    ''' <remarks></remarks>
    Friend Enum PostMessages As Integer
        ''' <summary>
        ''' The WM_ values are message numbers for wMsg. VK_ESCAPE and VK_F are virtual-key codes
        ''' that go in wParam of the key messages, so this one enum supplies both arguments.
        ''' </summary>
        WM_SETFOCUS = &H7&          '選択されたときに送信される
        WM_NCHITTEST = &H84&        'クライアントエリアの座標
        WM_CLOSE = &H10&
        WM_KEYDOWN = &H100&
        WM_KEYUP = &H101&
        WM_SYSKEYDOWN = &H104&
        WM_SYSKEYUP = &H105&
        VK_ESCAPE = &H1B&
        VK_F = &H46&
    End Enum

    ''' <summary>
    ''' Queues the message on the target window's thread and returns at once, without waiting for it
    ''' to be handled; a zero result means the post failed.
    ''' </summary>
    Friend Declare Function PostMessage Lib "user32.dll" Alias "PostMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As UInt32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32

    Friend Enum SendMessages As UInt32
        ''' <summary>
        ''' WM_USER (&amp;H400) plus 24. Sent to a tooltip with lParam as a width in pixels, it
        ''' makes longer tip text wrap onto several lines.
        ''' </summary>
        TTM_SETMAXTIPWIDTH = &H418
    End Enum
    Public Enum Process_DPI_Awareness As Int32
        Process_DPI_Unaware = 0
        Process_System_DPI_Aware = 1
        Process_Per_Monitor_DPI_Aware = 2
    End Enum

    ''' <summary>
    ''' Returns an HRESULT that is zero on success. It fails if the process awareness was already
    ''' set, for example by the manifest or an earlier call, so it is called once, early;
    ''' Process_DPI_Awareness values are converted to Integer for it.
    ''' </summary>
    Public Declare Function SetProcessDpiAwareness Lib "Shcore.dll" (ByVal Awareness As Integer) As Integer

    Friend Enum DeviceCaps
        ''' <summary>
        ''' Logical pixels/inch in X
        ''' </summary>
        LOGPIXELSX = 88
        ''' <summary>
        ''' Logical pixels/inch in Y
        ''' </summary>
        LOGPIXELSY = 90
    End Enum
    ''' <summary>
    ''' With LOGPIXELSX this returns 96 at 100 percent scaling, and dividing by 96 gives the scale
    ''' factor, e.g. 120 / 96 = 1.25 at 125 percent. Each GetDC needs a matching ReleaseDC with the
    ''' same hWnd.
    ''' </summary>
    Friend Declare Function GetDeviceCaps Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer

    ' コンテキストデバイスハンドルを取得する
    Friend Declare Function GetDC Lib "user32.dll" (ByVal hwnd As IntPtr) As IntPtr
    ' コンテキストデバイスハンドルを解放する
    Friend Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

    ''' <summary>
    ''' OpenClipboard must succeed before EmptyClipboard. CloseClipboard must follow, because other
    ''' applications cannot open the clipboard while this process holds it.
    ''' </summary>
    Friend Declare Function OpenClipboard Lib "user32.dll" (ByVal hWnd As IntPtr) As Integer
    Friend Declare Function CloseClipboard Lib "user32.dll" () As Integer
    Friend Declare Function EmptyClipboard Lib "user32.dll" () As Integer

    ''' <summary>
    ''' The caller supplies a string buffer of at least nMaxCount characters. The result is the
    ''' number of characters copied, so the text is that many leading characters; zero means
    ''' failure.
    ''' </summary>
    Friend Declare Function GetClassName Lib "user32.dll" Alias "GetClassNameA" (ByVal hWnd As IntPtr, ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer

    Friend Declare Function GetWindowText Lib "user32.dll" Alias "GetWindowTextA" (ByVal hWnd As IntPtr, ByVal lpString As String, ByVal nMaxCount As Integer) As Integer

    Friend Declare Function IsWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Integer

    Friend Declare Function SetParent Lib "user32.dll" (ByVal hWndChild As IntPtr, ByVal hWndParent As IntPtr) As IntPtr
    '------------------------------------------------------ 
    'ウィンドウが属するスレッドの識別子と、そのスレッドが属するプロセスの識別子を取得する関数（win32） 
    '------------------------------------------------------ 
    'VB.NET用 
    Friend Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    ''' <summary>
    ''' x and y are screen coordinates for a top-level window and parent client coordinates for a
    ''' child, and the size is width and height, not right and bottom.
    ''' </summary>
    Friend Declare Function MoveWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal repaint As Boolean) As Boolean
    ''' <summary>
    ''' Returns screen coordinates as edges, so the width is Right minus Left: Left 100 and Right
    ''' 900 give 800, which is the value MoveWindow expects.
    ''' </summary>
    Friend Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Integer

    Friend Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer

    Friend Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Friend Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
    ''' <summary>
    ''' Despite its name, CloseWindow only minimizes the window; to close it, post WM_CLOSE.
    ''' </summary>
    Friend Declare Function CloseWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer
    '''----------------------------------------------------
    ''' ウィンドウを列挙する(API)
    '''----------------------------------------------------
    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Friend Shared Function EnumThreadWindows(ByVal dwThreadId As Integer, ByVal lpfn As EnumThreadProc, ByRef lParam As Integer) As Boolean
    End Function
    ''' <summary>
    ''' EnumThreadWindows calls this once for each top-level window of the thread, stopping early if
    ''' a call returns zero. Both declarations take lParam ByRef, so the callback reads and writes
    ''' the caller's Integer through the same address. The call is synchronous, so the delegate only
    ''' has to stay alive for its duration.
    ''' </summary>
    Friend Delegate Function EnumThreadProc(ByVal hwnd As IntPtr, ByRef lParam As Integer) As Integer


    '''----------------------------------------------------
    ''' ウィンドウが表示されているか調べる(API)
    '''----------------------------------------------------
    Friend Declare Function IsWindowVisible Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer

    Friend Declare Function EnableWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal fEnable As Integer) As Integer

#End Region


    ''' <summary>
    ''' 特定のプライベートウィンドウのハンドル取得
    ''' </summary>
    ''' <param name="lpClassName"></param>
    ''' <param name="lpWindowName"></param>
    ''' <returns></returns>
    Friend Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

    ''' <summary>
    ''' 特定のプライベートウィンドウのハンドル取得
    ''' </summary>
    ''' <param name="hWnd1"></param>
    ''' <param name="hWnd2"></param>
    ''' <param name="lpsz1"></param>
    ''' <param name="lpsz2"></param>
    ''' <returns></returns>
    Friend Declare Function FindWindowEx Lib "user32.dll" Alias "FindWindowExA" (ByVal hWnd1 As IntPtr, ByVal hWnd2 As IntPtr, ByVal lpsz1 As String, ByVal lpsz2 As String) As IntPtr

    ''' <summary>
    ''' プライベートウィンドウの検索
    ''' </summary>
    ''' <param name="hWnd"></param>
    ''' <param name="cmd"></param>
    ''' <returns></returns>
    Friend Declare Function GetWindow Lib "user32.dll" Alias "GetWindow" (ByVal hWnd As IntPtr, ByVal cmd As GetWindowCommands) As IntPtr
    Friend Enum GetWindowCommands
        GW_HWNDFIRST = 0
        GW_HWNDLAST = 1
        GW_HWNDNEXT = 2
        GW_HWNDPREV = 3
        GW_OWNER = 4
        GW_CHILD = 5
    End Enum

    ''' <summary>
    ''' メニュー削除定数定義
    ''' </summary>
    ''' <remarks></remarks>
    Friend Enum enmSelectMenuMethod
        ''' <summary>
        ''' With MF_BYCOMMAND, nPosition in RemoveMenu is a command id such as
        ''' SystemMenuItems.SC_CLOSE; with MF_BYPOSITION it is a zero-based item index.
        ''' </summary>
        MF_BYCOMMAND = &H0
        MF_BYPOSITION = &H400
    End Enum

    ''' <summary>
    ''' システムメニュー関連
    ''' </summary>
    ''' <param name="hwnd"></param>
    ''' <param name="revert"></param>
    ''' <returns></returns>
    Friend Declare Function GetSystemMenu Lib "user32.dll" Alias "GetSystemMenu" (ByVal hwnd As IntPtr, ByVal revert As APIBool) As IntPtr

    ''' <summary>
    ''' 当該メニュー削除
    ''' </summary>
    ''' <param name="hMenu"></param>
    ''' <param name="nPosition"></param>
    ''' <param name="wFlags"></param>
    ''' <returns></returns>
    Friend Declare Function RemoveMenu Lib "user32.dll" (ByVal hMenu As IntPtr, ByVal nPosition As Integer, ByVal wFlags As enmSelectMenuMethod) As Integer

    ''' <summary>
    ''' Used as the revert argument of GetSystemMenu: FALSE returns the window's own menu for
    ''' editing, while TRUE resets it to the default menu and returns zero.
    ''' </summary>
    Friend Enum APIBool '少し判りにくいため、別名定義
        [TRUE] = 1
        [FALSE] = 0
    End Enum

    ' WM_NCHITTEST で返される値を表す列挙体
    Friend Enum HitTest
        ''' <summary>
        ''' Several names are aliases that share one value; HTSIZE and HTGROWBOX are both 4.
        ''' Returning HTCAPTION from WM_NCHITTEST lets the pointer drag the window as if it were
        ''' over the title bar.
        ''' </summary>
        HTERROR = -2
        HTTRANSPARENT = -1
        HTNOWHERE = 0
        HTCLIENT = 1
        HTCAPTION = 2
        HTSYSMENU = 3
        HTGROWBOX = 4
        HTSIZE = HTGROWBOX
        HTMENU = 5
        HTHSCROLL = 6
        HTVSCROLL = 7
        HTMINBUTTON = 8
        HTMAXBUTTON = 9
        HTLEFT = 10
        HTRIGHT = 11
        HTTOP = 12
        HTTOPLEFT = 13
        HTTOPRIGHT = 14
        HTBOTTOM = 15
        HTBOTTOMLEFT = 16
        HTBOTTOMRIGHT = 17
        HTBORDER = 18
        HTREDUCE = HTMINBUTTON
        HTZOOM = HTMAXBUTTON
        HTSIZEFIRST = HTLEFT
        HTSIZELAST = HTBOTTOMRIGHT
    End Enum

    ''' <summary>
    ''' These command ids arrive in wParam of WM_SYSCOMMAND and identify items for RemoveMenu with
    ''' MF_BYCOMMAND. Removing SC_CLOSE also disables the close button.
    ''' </summary>
    Friend Enum SystemMenuItems
        ''' <summary>閉じるボタン</summary>
        SC_CLOSE = &HF060
        ''' <summary>コントロールメニューの移動</summary>
        SC_MOVE = &HF010
        ''' <summary>最大化メニュー</summary>
        SC_MAXIMIZE = &HF030
        ''' <summary>最小化メニュー</summary>
        SC_MINIMIZE = &HF020
        ''' <summary>コントロールメニュー上の「サイズ変更」</summary>
        SC_SIZE = &HF000
        SC_RESTORE = &HF120
    End Enum

#Region "中ウィンドウサイズ変更に使用するAPI引数"
    Friend Enum MDIMessages
        WM_SETFONT = &H30
        WM_GETFONT = &H31
        ''' <summary>ウィンドウを最大化して表示</summary>
        WM_MDIMAXIMIZE = &H225
    End Enum
#End Region


#Region "レジストリ操作関連"

    'レジストリファンクションにセットすると、読み込み/書込・ファイルアクセス権の設定が可能
    Friend Structure SECURITY_ATTRIBUTES
        Dim nLength As Integer
        Dim lpSecurityDescriptor As IntPtr
        Dim bInheritHandle As Integer
    End Structure

    Friend Enum HKeyConstants
        ''' <summary>
        ''' In an Integer enum these high-bit values are negative; HKEY_CURRENT_USER,
        ''' &amp;H80000001, is -2147483647.
        ''' </summary>
        HKEY_CLASSES_ROOT = &H80000000
        HKEY_CURRENT_USER = &H80000001
        HKEY_LOCAL_MACHINE = &H80000002
        HKEY_USERS = &H80000003
        HKEY_PERFORMANCE_DATA = &H80000004
        HKEY_CURRENT_CONFIG = &H80000005
        HKEY_DYN_DATA = &H80000006
    End Enum

    Friend Enum RegWow64Options As Integer
        None = 0
        KEY_WOW64_64KEY = &H100
        KEY_WOW64_32KEY = &H200
    End Enum

    ''' <summary>
    ''' Values for dwType. REG_SZ goes with the String overload of RegSetValueEx, whose cbData
    ''' counts bytes including the terminating null; REG_DWORD goes with the Integer overload and a
    ''' cbData of 4.
    ''' </summary>
    Friend Enum RegTypeConstants As Integer
        REG_SZ = 1
        REG_DWORD = 4
    End Enum

    'レジストリ変更系のクラス

    Friend Const ERROR_SUCCESS As Long = 0&

    ''' <summary>
    ''' Options and access masks for RegCreateKeyEx and RegOpenKeyEx. A handle obtained from either
    ''' stays open until RegCloseKey.
    ''' </summary>
    Friend Const REG_OPTION_NON_VOLATILE As Long = 0
    Friend Const KEY_QUERY_VALUE As Integer = &H1
    Friend Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Friend Const KEY_NOTIFY As Integer = &H10
    Friend Const KEY_CREATE_SUB_KEY As Integer = &H4
    Friend Const KEY_CREATE_LINK As Integer = &H20
    Friend Const KEY_SET_VALUE As Integer = &H2
    Friend Const KEY_ALL_ACCESS As Integer = &H3F

    ''' <summary>
    ''' Evaluates to &amp;H19: 1 Or 8 Or &amp;H10 is &amp;H19, and masking out &amp;H4 and &amp;H20
    ''' changes nothing because those bits are already clear.
    ''' </summary>
    Friend Const KEY_READ As Integer = _
                                      (KEY_QUERY_VALUE Or _
                                       KEY_ENUMERATE_SUB_KEYS Or _
                                       KEY_NOTIFY) And _
                                      (Not KEY_CREATE_SUB_KEY) And _
                                      (Not KEY_CREATE_LINK)

    ''' <summary>
    ''' Evaluates to 6: 2 Or 4 is 6, and clearing &amp;H10 and &amp;H20 leaves it unchanged.
    ''' KEY_ALL_ACCESS, &amp;H3F, is all six specific bits together.
    ''' </summary>
    Friend Const KEY_WRITE As Integer = _
                                      ((KEY_SET_VALUE Or _
                                       KEY_CREATE_SUB_KEY) And _
                                      (Not KEY_NOTIFY) And _
                                      (Not KEY_CREATE_LINK))


    'レジストリキーの新規作成
    Friend Declare Function RegCreateKeyEx Lib "advapi32" Alias "RegCreateKeyExA" (ByVal hKey As HKeyConstants, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, ByRef phkResult As IntPtr, ByRef lpdwDisposition As Integer) As Integer

    '文字及びデータを格納する場合用
    Friend Declare Function RegSetValueEx Lib "advapi32" Alias "RegSetValueExA" (ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef szData As String, ByVal cbData As Integer) As Integer
    '数値を格納する場合用
    Friend Declare Function RegSetValueEx Lib "advapi32" Alias "RegSetValueExA" (ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpData As Integer, ByVal cbData As Integer) As Integer


    'レジストリキーオープン
    Friend Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As IntPtr) As Integer


    '指定された値に対する値データ取得用
    Friend Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lptype As Integer, ByVal lpData As Integer, ByRef lpcbData As Integer) As Integer


    'レジストリキーのクローズ
    Friend Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As IntPtr) As Integer

#End Region

#Region "Win32Function"
    ''' <summary>
    ''' Like other Declare statements, these bind on first call, so a missing library raises
    ''' DllNotFoundException at that call rather than at startup.
    ''' </summary>
    Friend Declare Function ECISKUtilWdIsPP Lib "ECISKUtil" (ByVal hwnd As IntPtr) As Integer

    Friend Declare Function ECISKUtilXlIsPP Lib "ECISKUtil" (ByRef hwnd As IntPtr) As Integer

    Friend Declare Function ECISKUtilGetScreenSize Lib "ECISKUtil" (ByRef lpCX As Integer, ByRef lpCY As Integer) As Integer

    Friend Declare Function ECISKUtilKillProcess Lib "ECISKUtil" (ByVal lpProcessName As String) As Integer

    Friend Declare Function ECISKUtilTransWnd Lib "ECISKUtil" (ByVal dwStyle As Integer,
                                                        ByVal x As Integer,
                                                        ByVal y As Integer,
                                                        ByVal nWidth As Integer,
                                                        ByVal nHeight As Integer,
                                                        ByVal hWndParent As Integer,
                                                        ByVal hWndBack As Integer) As Integer

    Friend Declare Function ECISKUtilSendEsc Lib "ECISKUtil" (ByVal hwnd As Integer) As Integer

    Friend Declare Function ECISKUtilGetPath Lib "ECISKUtil" (ByVal lpPath As String, ByVal lpFolder As String) As Integer
#End Region

End Class
