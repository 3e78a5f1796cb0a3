Imports System.Runtime.InteropServices

''' <summary>
''' Groups the Win32 constants, structures and declarations used by the tool. A Declare without Auto
''' or Unicode marshals strings as ANSI. That is why the string-taking functions alias their "A"
''' entry points. Moving one to a "W" entry point also needs Unicode on the Declare.
''' </summary>
Public Class NativeMethods
    ' -----------------------------------------------------------------------
    ' Win32API
    ' -----------------------------------------------------------------------
#Region "Win32API"
    ' SHGetFileInfo用 定義
    Friend Const SHGFI_ICON As Integer = &H100            ' アイコンを取得する
    ''' <summary>
    ''' SHGFI_LARGEICON is 0, so it is the result whenever SHGFI_SMALLICON is not set. It can never
    ''' be detected with And.
    ''' </summary>
    Friend Const SHGFI_LARGEICON As Integer = &H0         ' 最大アイコンを取得する
    ''' <summary>
    ''' Combine with SHGFI_ICON by Or. For example, &amp;H100 Or &amp;H1 = &amp;H101 asks for the
    ''' small icon.
    ''' </summary>
    Friend Const SHGFI_SMALLICON As Integer = &H1         ' 最小アイコンを取得する

    ' RegCreateKeyEx API用 定数
    Friend Const ERROR_SUCCESS As Long = 0
    Friend Const REG_OPTION_NON_VOLATILE As Long = 0      ' レジストリキーをファイルに記録する

    ' RegOpenKeyEx API用 定数
    Friend Const KEY_QUERY_VALUE As Integer = &H1
    ''' <summary>
    ''' The access rights below are bit flags and are combined with Or.
    ''' </summary>
    Friend Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Friend Const KEY_NOTIFY As Integer = &H10
    Friend Const KEY_CREATE_SUB_KEY As Integer = &H4
    Friend Const KEY_CREATE_LINK As Integer = &H20
    Friend Const KEY_SET_VALUE As Integer = &H2
    ''' <summary>
    ''' KEY_ALL_ACCESS is the Or of all six single rights above: 1 + 2 + 4 + 8 + &amp;H10 + &amp;H20
    ''' = &amp;H3F.
    ''' </summary>
    Friend Const KEY_ALL_ACCESS As Integer = &H3F
    ''' <summary>
    ''' KEY_READ is KEY_QUERY_VALUE Or KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY: 1 + 8 + &amp;H10 =
    ''' &amp;H19.
    ''' </summary>
    Friend Const KEY_READ As Integer = &H19

    ' RegSetValueEx API用 定数
    Friend Const KEY_WRITE As Integer = &H6

    ' GetWindowにて使われる定数
    Friend Enum GetWindowCommands As Integer
        ''' <summary>
        ''' Walking from GW_CHILD and then repeatedly with GW_HWNDNEXT ends when GetWindow returns
        ''' IntPtr.Zero.
        ''' </summary>
        GW_HWNDFIRST = 0
        GW_HWNDLAST = 1
        GW_HWNDNEXT = 2
        GW_HWNDPREV = 3
        GW_OWNER = 4
        GW_CHILD = 5
    End Enum

    ' RegCreateKeyEx API用 列挙子
    Friend Enum HKeyConstants As Integer
        ''' <summary>
        ''' Eight-digit hex literals become negative Integers, for example &amp;H80000000 =
        ''' -2147483648. The bit pattern is what the API receives, so the enum must stay As Integer.
        ''' </summary>
        HKEY_CLASSES_ROOT = &H80000000
        HKEY_CURRENT_USER = &H80000001
        HKEY_LOCAL_MACHINE = &H80000002
        HKEY_USERS = &H80000003
        HKEY_PERFORMANCE_DATA = &H80000004
        HKEY_CURRENT_CONFIG = &H80000005
        HKEY_DYN_DATA = &H80000006
    End Enum

    ' ShowWindow関数に渡す引数(nCmdShow)の内容のリスト
    Friend Enum ShowWindowStatuses As Integer
        ''' <summary>
        ''' The numbers are not in name order, so match by name rather than by assuming a sequence.
        ''' </summary>
        SW_HIDE = 0
        SW_MINIMIZE = 6
        SW_RESTORE = 9
        SW_SHOW = 5
        SW_SHOWMAXIMIZED = 3
        SW_SHOWMINIMIZED = 2
        SW_SHOWMINNOACTIVE = 7
        SW_SHOWNA = 8
        SW_SHOWNOACTIVATE = 4
        SW_SHOWNORMAL = 1
        SW_SHOWDEFAULT = 10
    End Enum

    ' PostMessageメソッドの第2引数(wMsg)にて使われる定数
    Friend Enum PostMessages As Integer
        WM_SETFOCUS = &H7
        WM_NCHITTEST = &H84
        ''' <summary>
        ''' When posted, WM_CLOSE is queued and PostMessage returns before the target window has
        ''' handled it.
        ''' </summary>
        WM_CLOSE = &H10
        WM_KEYDOWN = &H100
        WM_KEYUP = &H101
        WM_SYSKEYDOWN = &H104
        WM_SYSKEYUP = &H105

        ''' <summary>
        ''' VK_ESCAPE and VK_F are virtual-key codes, not messages. They belong in wParam of
        ''' WM_KEYDOWN or WM_KEYUP, never in wMsg.
        ''' </summary>
        VK_ESCAPE = &H1B
        VK_F = &H46
    End Enum

    ' 返り値がObjectオブジェクトのMDI関連のMessagingにて指定する定数
    Friend Enum MDIMessages As Integer
        ''' <summary>
        ''' These are sent with SendMessage, because the reply carries the font handle.
        ''' </summary>
        WM_SETFONT = &H30
        WM_GETFONT = &H31
        WM_MDIMAXIMIZE = &H225  '0x225
    End Enum

    '---------------------------------------------------------
    ' 以下はsystem.windows.form.SendMessageメソッドにて使用するenum
    ' 使い方　SendMessage(Me.hWnd, SendMessages.TTM_SETMAXTIPWIDTH, 0, 350)
    '---------------------------------------------------------
    ' SendMessageメソッドの第2引数(wMsg)にて使われる定数
    Friend Enum SendMessages As UInteger
        ''' <summary>
        ''' This is WM_USER (&amp;H400) + 24 = &amp;H418. lParam is the maximum tip width in pixels,
        ''' as in the usage example above.
        ''' </summary>
        TTM_SETMAXTIPWIDTH = &H418  '0x418 'ToolTip用
    End Enum

    '---------------------------------------------------------
    ' ヒットテスト結果
    '   WM_NCHITTEST Windows メッセージが返すことができる値のうち、
    '   現在のウィンドウまたはコントロールに関連する特定の位置を示すコメント付きのリストを列挙定数に登録する
    '---------------------------------------------------------
    Friend Enum HitTest As Integer
        ''' <summary>
        ''' HTERROR and HTTRANSPARENT are negative, so the enum must stay signed.
        ''' </summary>
        HTERROR = -2
        HTTRANSPARENT = -1
        HTNOWHERE = 0
        HTCLIENT = 1
        HTCAPTION = 2
        HTSYSMENU = 3
        HTGROWBOX = 4
        ''' <summary>
        ''' HTSIZE shares 4 with HTGROWBOX, and HTREDUCE and HTZOOM share 8 and 9. A Select Case can
        ''' match only one name of each pair, and ToString may return either name.
        ''' </summary>
        HTSIZE = 4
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
        ''' <summary>
        ''' HTSIZEFIRST to HTSIZELAST covers 10 to 17, the eight sizing edges and corners. HTBORDER
        ''' (18) falls outside that range.
        ''' </summary>
        HTSIZEFIRST = HTLEFT
        HTSIZELAST = HTBOTTOMRIGHT

    End Enum

    ''' <summary>
    ''' Passed as nIndex to GetDeviceCaps. 96 means 100% scaling, so a return of 144 gives 144 / 96
    ''' = 150%.
    ''' </summary>
    Friend Enum DeviceCap As Integer
        LOGPIXELSX = 88 'Logical pixels/inch in X
        LOGPIXELSY = 90 'Logical pixels/inch in Y
    End Enum

    ' レジストリ内の値の種類を示す定数
    Friend Enum RegTypeConstants As Integer
        ''' <summary>
        ''' These are Win32 registry type numbers. They differ from the string codes in
        ''' UpdateRegistryInfo.ValueKind, so a mapping between the two is needed.
        ''' </summary>
        REG_SZ = 1                                          ' Null で終了する Unicode 文字列
        REG_DWORD = 4                                       ' 32ビットの数値
    End Enum

    ' レジストリのビュー指定
    Friend Enum RegWow64Options As Integer
        None = 0                                            ' Use default behavior
        ''' <summary>
        ''' These flags are Or-ed into samDesired. For example, KEY_READ Or KEY_WOW64_64KEY =
        ''' &amp;H119 lets a 32-bit process read the 64-bit view.
        ''' </summary>
        KEY_WOW64_64KEY = &H100 ' Explicitly opens a 64-bit key  
        KEY_WOW64_32KEY = &H200 ' Explicitly opens a 32-bit key  
    End Enum

    ' 表示状態の取得に必要
    Friend Enum APIBool As Integer
        ''' <summary>
        ''' Used as the revert argument of GetSystemMenu. FALSE returns the window's editable copy
        ''' of the menu, and TRUE restores the default menu.
        ''' </summary>
        [TRUE] = 1
        [FALSE] = 0
    End Enum

    ' ウィンドウメニューのメニュー項目
    Friend Enum SystemMenuItems As Integer
        ''' <summary>
        ''' These are command identifiers, so they are used with RemoveMenu and MF_BYCOMMAND.
        ''' </summary>
        SC_CLOSE = &HF060
        SC_MOVE = &HF010
        SC_MAXIMIZE = &HF030
        SC_MINIMIZE = &HF020
        SC_SIZE = &HF000
        SC_RESTORE = &HF120
    End Enum

    ' メニューの選択方法
    Friend Enum enmSelectMenuMethod As Integer
        ''' <summary>
        ''' With MF_BYCOMMAND (0, the default) nPosition is a command identifier. With MF_BYPOSITION
        ''' it is a zero-based item index.
        ''' </summary>
        MF_BYCOMMAND = &H0
        MF_BYPOSITION = &H400&
    End Enum
#End Region
    ' -----------------------------------------------------------------------
    ' Win32API構造体
    ' -----------------------------------------------------------------------
#Region "Win32API構造体"
    ' SHFILEINFO構造体 定義
    Friend Structure SHFILEINFO
        Dim hIcon As IntPtr                                ' : icon
        Dim iIcon As Integer                               ' : icoIndex
        Dim dwAttributes As Integer                        ' : SFGAO_ flags
        ''' <summary>
        ''' The fixed lengths 260 and 80 define the native layout. cbFileInfo should be
        ''' Marshal.SizeOf of this structure.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> _
        Dim szDisplayName As String
        <System.Runtime.InteropServices.MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Dim szTypeName As String
    End Structure

    ' ウィンドウポジション構造体
    Friend Structure WINDOWPLACEMENT
        ''' <summary>
        ''' length must be set to Marshal.SizeOf(WINDOWPLACEMENT) before GetWindowPlacement is
        ''' called. The size is 3 Integers + 2 POINTAPI + 1 RECT = 12 + 16 + 16 = 44 bytes.
        ''' </summary>
        Dim length As Integer
        Dim flags As Integer
        Dim showCmd As Integer
        Dim ptMinPosition As POINTAPI
        Dim ptMaxPosition As POINTAPI
        Dim rcNormalPosition As RECT
    End Structure

    ' x、y座標構造体
    Friend Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    ' RECT構造体
    Friend Structure RECT
        ''' <summary>
        ''' Right and Bottom lie one past the last pixel, so width = Right - Left. For example, Left
        ''' 100 and Right 900 give 800.
        ''' </summary>
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    ' RegCreateKeyEx、RegSetValueEx API用 SECURITY_ATTRIBUTES 構造体
    Friend Structure SECURITY_ATTRIBUTES
        Dim nLength As Integer
        Dim lpSecurityDescriptor As IntPtr
        Dim bInheritHandle As Integer
    End Structure
#End Region

    ' -----------------------------------------------------------------------
    ' PInvoke定義
    ' -----------------------------------------------------------------------
#Region "Win32API(PInvoke定義)"
    ' -----------------------------------------------------------------------
    ' Win32API用
    '   ディスプレイサイズ,マウス移動 等 を行うために利用するAPI
    ' -----------------------------------------------------------------------
    ' 指定されたファイルに関する情報を取得する
    Friend Declare Function SHGetFileInfo Lib "shell32.dll" _
        (ByVal pszPath As String, _
        ByVal dwFileAttributes As Integer, _
        ByRef psfi As SHFILEINFO, _
        ByVal cbFileInfo As Integer, _
        ByVal uFlags As Integer) As IntPtr

    ' 指定されたウィンドウの表示状態と、復元された位置を取得する。
    Friend Declare Function GetWindowPlacement Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Integer

    ' 指定されたウィンドウの表示状態を設定します。
    Friend Declare Function ShowWindow Lib "user32.dll" Alias "ShowWindow" (ByVal hWnd As IntPtr, ByVal nCmdShow As ShowWindowStatuses) As Integer

    ' 指定されたウィンドウにメッセージを転送する
    Friend Declare Function PostMessage Lib "user32.dll" Alias "PostMessageA" _
        (ByVal hWnd As IntPtr, _
        ByVal wMsg As Integer, _
        ByVal wParam As Integer, _
        ByVal lParam As Integer) As Integer

    ' 指定されたウィンドウにメッセージを転送する
    '  戻り値 Integer  SendMessageの戻り値は、送られたメッセージによって異なります。
    Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA"(ByVal hWnd As IntPtr, ByVal wMsg As UInteger, ByVal wParam As Integer, ByVal lParam As Integer) As Integer


    ' DPI認識を設定する。関数が失敗した場合の戻り値は非ゼロの HRESULT。
    ' S_OK
    ' 0x00000000
    ' 操作は正常に終了しました。
    ' S_FALSE
    ' 0x00000001
    ' プロセス DPI 認識を設定する場合には戻り値は、DPI を認識したプロセスが既に存在するプロセスだったことを示しています。
    ' この場合で非ゼロの HRESULT ではありません。
    ' E_INVALIDARG
    ' PROCESS_DPI_AWARENESS Enumeration 値を指定しなかった場合に表示されます。
    ' E_ACCESSDENIED
    ' プロセス DPI 認識に必要なセキュリティ アクセス許可がないことを示しています。
    ' この状態は、プログラムにより既に呼び出されてプロセスの DPI 認識を設定する、一度だけ発生します。
    Public Declare Function SetProcessDpiAwareness Lib "Shcore.dll" (ByVal Awareness As Integer) As Integer

    ' Specifies the process DPI awareness to be applied to the current process. The DPI awareness value can
    ' be set through code, a manifest, or Group Policy.
    Public Enum Process_DPI_Awareness As Integer
        ' DPI unaware. This process does not scale for DPI changes and is always assumed to have a scale factor
        ' of 100% (96 DPI).It will be automatically scaled by the system on any other DPI setting.
        Process_DPI_Unaware = 0
        ' System DPI aware.This process does not scale for DPI changes.It will query for the DPI once and use that
        ' value for the lifetime of the process. If the DPI changes, the process will not adjust to the new DPI value.
        ' It will be automatically scaled up or down by the system when the DPI changes from the system value.
        Process_System_DPI_Aware = 1
        ' Per monitor DPI aware.This process checks for the DPI when it is created and adjusts the scale factor
        ' whenever the DPI changes.These processes are not automatically scaled by the system.
        Process_Per_Monitor_DPI_Aware = 2
    End Enum

    ' 指定されたデバイスのデバイス固有の情報を取得する
    Friend Declare Function GetDeviceCaps Lib "gdi32.dll" _
            (ByVal hdc As IntPtr, _
                        ByVal nIndex As Integer) As Integer

    ' 指定されたウィンドウのワークエリアにおけるデバイス コンテキストへのハンドル (HDC) を取得する
    Friend Declare Function GetDC Lib "user32.dll" _
        (ByVal hwnd As IntPtr) As IntPtr

    ' デバイスコンテキストを解放する
    Friend Declare Function ReleaseDC Lib "user32.dll" _
    (ByVal hWnd As IntPtr, _
     ByVal hDC As IntPtr) As Integer

    ' クリップボードを開く
    Friend Declare Function OpenClipboard Lib "user32.dll" _
        (ByVal hWnd As IntPtr) As Integer

    ' クリップボードを閉じる
    Friend Declare Function CloseClipboard Lib "user32.dll" _
        () As Integer

    ' クリップボードの内容を削除する
    Friend Declare Function EmptyClipboard Lib "user32.dll" _
        () As Integer

    ' 指定されたウィンドウへのハンドルを受け取り、そのウィンドウが属するクラスをバッファに転送する
    ' この API でクラス名を取得できるのは
    ' アプリケーションが RegisterClassEx で登録したクラスのみとなっています。
    Friend Declare Function GetClassName Lib "user32.dll" Alias "GetClassNameA" _
        (ByVal hWnd As IntPtr, _
        ByVal lpClassName As String, _
        ByVal nMaxCount As Integer) As Integer

    ' 指定されたウィンドウのタイトルバーのテキストがある場合は、そのテキストを取得する
    Friend Declare Function GetWindowText Lib "user32.dll" Alias "GetWindowTextA" _
        (ByVal hWnd As IntPtr, _
        ByVal lpString As String, _
        ByVal nMaxCount As Integer) As Integer

    ' 指定されたウィンドウハンドルが知らせられた(存在する)ウィンドウを定義するか否かを決定する
    Friend Declare Function IsWindow Lib "user32.dll" Alias "IsWindow" (ByVal hWnd As IntPtr) As Integer

    ' 指定された子ウィンドウの新しい親ウィンドウを設定する
    ' 通常用途　他のアプリケーション上で動作しているウィンドウ上にフォーム等を配置する
    Friend Declare Function SetParent Lib "user32.dll" (ByVal hWndChild As IntPtr, ByVal hWndParent As IntPtr) As IntPtr

    ' 指定されたウィンドウを作成したスレッドのスレッド識別子を取得する
    ' (任意)ウィンドウを作成しているプロセス識別子を取得する
    Friend Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer

    'Win32APIにあるMoveWindowを呼ぶ
    Friend Declare Function MoveWindow Lib "user32.dll" (ByVal hWnd As IntPtr, _
        ByVal x As Integer, _
        ByVal y As Integer, _
        ByVal width As Integer, _
        ByVal height As Integer, _
        ByVal repaint As Boolean) As Boolean

    ''' <summary>
    ''' The rectangle is in screen coordinates and includes the window frame.
    ''' </summary>
    Friend Declare Function GetWindowRect Lib "user32.dll" Alias "GetWindowRect" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Integer

    Friend Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer

    ' フォアグラウンドウィンドウのハンドルを取得
    Friend Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    ' 指定されたウィンドウを最小化する
    Friend Declare Function CloseWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer

    'EnumThreadWindowsAPI
    Friend Delegate Function EnumThreadProc(ByVal hwnd As IntPtr, ByRef lParam As Integer) As Integer
    ''' <summary>
    ''' The callback runs synchronously during this call. Returning 0 from it stops the enumeration,
    ''' and any nonzero value continues it.
    ''' </summary>
    Friend Declare Auto Function EnumThreadWindows Lib "user32.dll" (ByVal dwThreadId As Integer, ByVal lpfn As EnumThreadProc, ByRef lParam As Integer) As Boolean

    ' 指定されたウィンドウの可視性の状態を取得する。
    ' 返り値は可視性の設定状態を表している.それぞれ対となる定数が用意されているので参照。
    Friend Declare Function IsWindowVisible Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer

    ' ウィンドウで入力コントロールを使用可能にしたり、または使用不可にします。
    ' 戻り値　0以外 成功
    '         0 失敗
    Friend Declare Function EnableWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal fEnable As Integer) As Integer

    ' 指定されたウィンドウハンドルが所有しているウィンドウシステムメニューをリセットし、使用されたコピーを返します。
    ' (ウィンドウ システムメニューにメニュー項目を追加または削除をする場合、GetSystemMenu 関数で取得したシステムメニューがウィンドウに使用されているコピーをリセットして、変更を加えることができます)
    Friend Declare Function GetSystemMenu Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal revert As APIBool) As IntPtr

    ' メニューの項目を削除する
    Friend Declare Function RemoveMenu Lib "user32.dll" (ByVal hMenu As IntPtr, ByVal nPosition As Integer, ByVal wFlags As enmSelectMenuMethod) As Integer

    ' 第1引数の親ウィンドウのクラス名と、第2引数のウィンドウ名(キャプション)をもつウィンドウを検索する
    Friend Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" _
        (ByVal lpClassName As String, _
        ByVal lpWindowName As String) As IntPtr

    ' 第2引数で指定したウィンドウの次のウィンドウからの子ウィンドウに対して、
    ' さらに第3引数のウィンドウ クラス名と第4引数のウィンドウ名(キャプション)を
    ' 持つ子ウィンドウを検索します
    Friend Declare Function FindWindowEx Lib "user32.dll" Alias "FindWindowExA" _
        (ByVal hWnd1 As IntPtr, _
        ByVal hWnd2 As IntPtr, _
        ByVal lpsz1 As String, _
        ByVal lpsz2 As String) As IntPtr

    ' 指定したウィンドウに関連するウィンドウを調べる
    ' Windowsは、関連するウィンドウをリスト化するのに 「関係リンク」 と呼ばれるメカニズムを使っている。
    ' GetParent、GetTopWindowの2つの関数はこの関係リンクを操作し、ウィンドウ間の関係を調べる事ができる。
    ' GetWindowは関係リンクを操作する関数のひとつであり、 より柔軟な関係リンクの操作により、
    ' ウィンドウの関係を上下更に左右　すなわち所有する所有されるウィンドウの関係を調べることができる。
    ' hwd ウィンドウのハンドル
    ' cmd しようしたい関数
    ' 戻り値 GetWindow は成功した場合は要求されたウィンドウのハンドルを、関係が存在しない等で関数が失敗した場合に NULL を返します。 
    Friend Declare Function GetWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal cmd As GetWindowCommands) As IntPtr


    ' レジストリキーを作成する
    Friend Declare Function RegCreateKeyEx Lib "advapi32" Alias "RegCreateKeyExA" _
        (ByVal hKey As HKeyConstants, _
        ByVal lpSubKey As String, _
        ByVal Reserved As Integer, _
        ByVal lpClass As String, _
        ByVal dwOptions As Integer, _
        ByVal samDesired As Integer, _
        ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, _
        ByRef phkResult As IntPtr, _
        ByRef lpdwDisposition As Integer) As Integer

    ' レジストリにキーの値をセットする
    Friend Declare Function RegSetValueEx Lib "advapi32" Alias "RegSetValueExA" _
        (ByVal hKey As IntPtr, _
        ByVal lpValueName As String, _
        ByVal Reserved As Integer, _
        ByVal dwType As Integer, _
        <MarshalAs(UnmanagedType.AnsiBStr)> ByVal szData As String, _
        ByVal cbData As Integer) As Integer

    ' レジストリを開く
    Friend Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" _
        (ByVal hKey As Integer, _
        ByVal lpSubKey As String, _
        ByVal ulOptions As Integer, _
        ByVal samDesired As Integer, _
        ByRef phkResult As IntPtr) As Integer

    ' 指定されたレジストリ キー内の値リストに指定された名前が含まれ、
    ' かつ指定されたキーの子であるサブキーのリストに同じ名前のサブキーが含まれる場合、
    ' RegQueryValueEx 関数を使用すると、そのレジストリキー内に存在するデータを取得できます。

    Friend Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" _
        (ByVal hKey As IntPtr, _
        ByVal lpValueName As String, _
        ByVal lpReserved As Integer, _
        ByRef lptype As Integer, _
        ByVal lpData As Integer, _
        ByRef lpcbData As Integer) As Integer

    ' レジストリ キーを閉じます
    Friend Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As IntPtr) As Integer

    ' MS Wordがプロダクトプロテクションされているかどうか
    Friend Declare Function ECISKUtilWdIsPP Lib "ECISKUtil" (ByVal hwnd As IntPtr) As Integer
    ' MS Excelがプロダクトプロテクションされているかどうか
    Friend Declare Function ECISKUtilXlIsPP Lib "ECISKUtil" (ByRef hwnd As IntPtr) As Integer
    ' 最大のモニタの大きさを取得
    Friend Declare Function ECISKUtilGetScreenSize Lib "ECISKUtil" (ByRef lpCX As Integer, ByRef lpCY As Integer) As Integer
    ' プロセスを強制終了、ウィンドウを閉じる
    Friend Declare Function ECISKUtilKillProcess Lib "ECISKUtil" (ByVal lpProcessName As String) As Integer
    ' 指定されたウィンドウを透明にする
    Friend Declare Function ECISKUtilTransWnd Lib "ECISKUtil" (ByVal dwStyle As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hWndParent As Integer, ByVal hWndBack As Integer) As Integer
    'ispがフォアグラウンドならEscキーを送る
    Friend Declare Function ECISKUtilSendEsc Lib "ECISKUtil" (ByVal hwnd As Integer) As Integer
    ' path属性のfolder配下のファイル・フォルダを取得する
    Friend Declare Function ECISKUtilGetPath Lib "ECISKUtil" (ByVal lpPath As String, ByVal lpFolder As String) As Integer
#End Region
End Class
