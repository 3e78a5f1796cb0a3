' An abstract base class that drives an Office application's main window through Win32 calls,
' while subclasses supply the COM-level open, save, quit and release work through the MustOverride
' hooks. OpenOffice clears the tracked handles, then calls the before-open hook, _OpenOffice, the
' after-open hook and _AddClosingHandler in that order, and strips Close from the window's system
' menu. _CanClose is shared between _Closing, which cancels closes while it is False, and
' CloseOffice, which sets it True just before _Quit. Extra top-level windows are collected into
' handle lists by RefreshWindowHandleList and are then clamped or tiled against the primary
' screen's work area.
Imports log4net

Public MustInherit Class clsOfficeWindow

    ''' <summary>
    ''' Pairs a window class name and an application name with the handles found for that class;
    ''' HwndList is filled by RefreshWindowHandleList and emptied at every OpenOffice.
    ''' </summary>
    Public Class SubWindow
        Public HwndList As List(Of IntPtr)
        Protected _ApplicationName As String
        Protected _ClassName As String

        Public ReadOnly Property ApplicationName As String
            Get
                Return _ApplicationName
            End Get
        End Property
        Public ReadOnly Property ClassName As String
            Get
                Return _ClassName
            End Get
        End Property
        Public Sub New(className As String, applicationName As String)
            HwndList = New List(Of IntPtr)
            _ClassName = className
            _ApplicationName = applicationName
        End Sub
    End Class

    Private logger As ILog = LogManager.GetLogger("LC03")
    Public TileWindowMargin As Padding
    ''' <summary>
    ''' Read only by _GetMaxWindowSize: Left and Top move the origin outward, while Horizontal and
    ''' Vertical shrink the size.
    ''' </summary>
    Public MaxWindowMargin As Padding
    Public SubWindowList As List(Of SubWindow)
    ''' <summary>
    ''' Close guard read by _Closing; it stays False except for the window between the assignment in
    ''' CloseOffice and the next closing event.
    ''' </summary>
    Protected _CanClose As Boolean
    ''' <summary>
    ''' Set by FixOfficeWindowSize to whichever tracked Office window was in the foreground, reset
    ''' to zero by OpenOffice, and preferred by SetForeground.
    ''' </summary>
    Protected _TopOfficeHwnd As IntPtr
    ''' <summary>
    ''' Further top-level windows of the Office window class, kept only when their title contains
    ''' clsMos.InnerWindowTitle.
    ''' </summary>
    Protected _OtherWindow As SubWindow

    ''' <summary>
    ''' Main window handle supplied by the subclass; WindowState, Visible, Enabled and the sizing
    ''' methods all act on it.
    ''' </summary>
    Public MustOverride ReadOnly Property Hwnd As IntPtr
    Public MustOverride Function OpenFile(fileName As String) As Boolean
    Public MustOverride Function SaveFile(fileName As String) As Boolean
    Public MustOverride Function SaveFile() As Boolean
    Public MustOverride Function CloseFile() As Boolean

    ''' <summary>
    ''' OpenOffice reads Hwnd right after this returns True to remove the Close item from its system
    ''' menu.
    ''' </summary>
    Protected MustOverride Function _OpenOffice() As Boolean
    Protected MustOverride Sub _AddClosingHandler()
    Protected MustOverride Sub _Quit()
    Protected MustOverride Function _Release() As Integer
    Protected MustOverride Sub _EscapePropertiesBeforeOpen(isRestore As Boolean)
    Protected MustOverride Sub _EscapePropertiesAfterOpen(isRestore As Boolean)
    Protected MustOverride Sub _RestorePropertiesBeforeClose()
    Protected MustOverride Sub _RestorePropertiesAfterClose()

    Public ReadOnly Property TopOfficeHwnd As IntPtr
        Get
            Return _TopOfficeHwnd
        End Get
    End Property
    Public ReadOnly Property OtherHwndList As List(Of IntPtr)
        Get
            ' Returns the tracked list itself rather than a copy, so changes made by callers alter
            ' the state that refresh and sizing use.
            Return _OtherWindow.HwndList
        End Get
    End Property
    Public Sub New()
        SubWindowList = New List(Of SubWindow)
        _CanClose = False
        _TopOfficeHwnd = IntPtr.Zero

        ' Every entry of clsMos.SubWindowHandleList supplies the class name at index 0 and the
        ' application name at index 1.
        _OtherWindow = New SubWindow(clsMos.WindowClassName, clsMos.OfficeAppName)

        For Each h As String() In clsMos.SubWindowHandleList
            SubWindowList.Add(New SubWindow(h(0), h(1)))
        Next
    End Sub

    Public Property WindowState As FormWindowState
        Get
            Return clsCommon.GetWindowState(Me.Hwnd)
        End Get
        Set(value As FormWindowState)
            clsCommon.SetWindowState(Me.Hwnd, value)
        End Set
    End Property
    Public Property Visible As Boolean
        Get
            ' The structure's length field must hold its own size before GetWindowPlacement will
            ' fill it.
            Dim wpo As New NativeMethods.WINDOWPLACEMENT
            If NativeMethods.IsWindow(Me.Hwnd) Then
                wpo.length = Len(wpo)
                If NativeMethods.GetWindowPlacement(Me.Hwnd, wpo) Then
                    ' showCmd is converted to Boolean, so any nonzero show command reads True; an
                    ' invalid window or a failed call reads False.
                    Return wpo.showCmd
                End If
            End If
            Return False
        End Get
        Set(value As Boolean)
            ' Does nothing once the handle no longer names a window.
            If NativeMethods.IsWindow(Me.Hwnd) Then
                Dim nCmdShow As NativeMethods.ShowWindowStatuses
                If value Then
                    nCmdShow = NativeMethods.ShowWindowStatuses.SW_SHOW
                Else
                    nCmdShow = NativeMethods.ShowWindowStatuses.SW_HIDE
                End If
                NativeMethods.ShowWindow(Me.Hwnd, nCmdShow)
            End If
        End Set
    End Property
    Public WriteOnly Property Enabled As Boolean
        Set(value As Boolean)
            ' EnableWindow with 1 or 0 allows or blocks mouse and keyboard input to the Office
            ' window.
            If value Then
                If NativeMethods.IsWindow(Me.Hwnd) Then
                    NativeMethods.EnableWindow(Me.Hwnd, 1)
                End If
            Else
                If NativeMethods.IsWindow(Me.Hwnd) Then
                    NativeMethods.EnableWindow(Me.Hwnd, 0)
                End If
            End If
        End Set
    End Property

    Public Function IsInstall() As Boolean
        If clsInstallCheck.instatllCheck() Then
            Return True
        Else
            logger.Warn("Office Not Found")
            Return False
        End If
    End Function

    Public Function OpenOffice(Optional isRestore As Boolean = False) As Boolean
        Try
            ' Handles from a previous session are dropped before the application is started again.
            _TopOfficeHwnd = IntPtr.Zero
            _OtherWindow.HwndList.Clear()
            For Each win In Me.SubWindowList
                win.HwndList.Clear()
            Next
            ' Runs before the application exists; isRestore is passed unchanged to both escape
            ' hooks.
            _EscapePropertiesBeforeOpen(isRestore)

            ' On failure it returns without running the after-open hook or attaching the closing
            ' handler.
            If Not _OpenOffice() Then Return False

            ' GetSystemMenu with FALSE returns the window's current menu rather than resetting it,
            ' and removing SC_CLOSE by command takes Close off the title-bar menu; _Closing covers
            ' the other ways of closing.
            NativeMethods.RemoveMenu(NativeMethods.GetSystemMenu(Me.Hwnd, NativeMethods.APIBool.FALSE), NativeMethods.SystemMenuItems.SC_CLOSE, NativeMethods.enmSelectMenuMethod.MF_BYCOMMAND)

            _EscapePropertiesAfterOpen(isRestore)
            _AddClosingHandler()
        Catch ex As Exception
            ' Any exception leaves _CanClose and visibility untouched.
            Return False
        End Try

        ' From here on, user-initiated closes are cancelled by _Closing until CloseOffice runs.
        _CanClose = False
        Me.Visible = True

        Return True
    End Function

    Public Function CloseOffice(Optional isReset As Boolean = False) As Boolean
        ' Returns at once when the window is already gone, unless isReset forces the full cleanup;
        ' every later step swallows its own exception so that the steps after it still run, and
        ' the result is always True.
        If NativeMethods.IsWindow(Me.Hwnd) = 0 And Not isReset Then Return True
        Me.Visible = False
        Try
            ' Passing zero as the new parent detaches the Office window from any window that was
            ' hosting it.
            NativeMethods.SetParent(Me.Hwnd, IntPtr.Zero)
        Catch ex As Exception
        End Try
        Try
            _RestorePropertiesBeforeClose()
        Catch ex As Exception
        End Try
        ' Set just before _Quit so that the close raised by quitting is let through by _Closing,
        ' which then resets the flag.
        _CanClose = True
        Try
            _Quit()
        Catch ex As Exception
        End Try
        Try
            _Release()
        Catch ex As Exception
        End Try
        ' A short pause lets the application exit before ZombiBuster kills whatever process is
        ' left.
        Threading.Thread.Sleep(100)
        ZombiBuster()
        Try
            _RestorePropertiesAfterClose()

        Catch ex As Exception
        End Try
        Try
            ' Collecting and waiting for finalizers lets the released COM wrappers actually be
            ' freed.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
        End Try
        Call clsCommon.ClipboadClear()
        Return True
    End Function

    Public Overridable Sub SetForeground()
        ' Prefers the Office window last seen in the foreground and falls back to Hwnd.
        If NativeMethods.IsWindow(_TopOfficeHwnd) Then
            NativeMethods.SetForegroundWindow(_TopOfficeHwnd)
        ElseIf NativeMethods.IsWindow(Me.Hwnd) Then
            NativeMethods.SetForegroundWindow(Me.Hwnd)
        End If
    End Sub

    ''' <summary>
    ''' Converts RECT edges to an origin and a size, e.g. Left 100 and Right 900 give Width 800; an
    ''' invalid handle or a failed call returns the all-zero Rectangle.
    ''' </summary>
    Protected Function _GetWindowSize(hWnd As IntPtr) As Rectangle
        Dim windowSize As Rectangle = New Rectangle
        Dim winRect As NativeMethods.RECT
        If NativeMethods.IsWindow(hWnd) Then
            If NativeMethods.GetWindowRect(hWnd, winRect) Then
                windowSize.X = winRect.Left
                windowSize.Y = winRect.Top
                windowSize.Width = winRect.Right - winRect.Left
                windowSize.Height = winRect.Bottom - winRect.Top
            End If
        End If
        Return windowSize
    End Function

    Protected Sub _SetWindowSize(handle As IntPtr, windowSize As Rectangle)
        If NativeMethods.IsWindow(handle) Then
            Dim currentWindowSize As Rectangle = _GetWindowSize(handle)
            ' Comparing with Nothing compares with the all-zero Rectangle, so a window whose size
            ' could not be read is left alone.
            If currentWindowSize <> Nothing Then
                ' MoveWindow is called only when at least one of position or size differs, which
                ' avoids needless repaints.
                If currentWindowSize.Left <> windowSize.Left OrElse currentWindowSize.Top <> windowSize.Top OrElse currentWindowSize.Width <> windowSize.Width OrElse currentWindowSize.Height <> windowSize.Height Then
                    NativeMethods.MoveWindow(handle, windowSize.X, windowSize.Y, windowSize.Width, windowSize.Height, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the primary screen's work area minus velrovikExam.Height, e.g. a height of 1040 and an
    ''' exam height of 100 give 940, or 948 on Windows 11.
    ''' </summary>
    Private Function _GetTileWindowSize() As Rectangle
        Dim workArea As Rectangle = Screen.PrimaryScreen.WorkingArea
        logger.DebugFormat("Left:{0}", workArea.Left)
        logger.DebugFormat("Top:{0}", workArea.Top)
        logger.DebugFormat("Width:{0}", workArea.Width)
        logger.DebugFormat("Height:{0}", workArea.Height)

        Dim isWindows11 As Boolean
        Using c As New Management.ManagementClass("Win32_OperatingSystem")
            Using moc As Management.ManagementObjectCollection = c.GetInstances()
                For Each mo As Management.ManagementObject In moc
                    ' Windows 11 is detected from the WMI Win32_OperatingSystem caption; if
                    ' several instances are returned, the last one decides.
                    isWindows11 = CStr(mo("Caption")).Contains("Windows 11")
                Next
            End Using
        End Using

        If velrovikExam.bUcpicture = True Then 'タスクバーも含めた外部ボタンも表示されている場合
            If isWindows11 = True Then
                Return New Rectangle(workArea.Left, workArea.Top, workArea.Width, workArea.Height - velrovikExam.Height + 8)
            Else
                Return New Rectangle(workArea.Left, workArea.Top, workArea.Width, workArea.Height - velrovikExam.Height)
            End If
        Else    'タスクバーも含めた外部ボタンも表示されていない場合
            If isWindows11 = True Then
                Return New Rectangle(workArea.Left, workArea.Top, workArea.Width, workArea.Height - velrovikExam.Height + 8)
            Else
                Return New Rectangle(workArea.Left, workArea.Top, workArea.Width, workArea.Height - velrovikExam.Height)
            End If
        End If

    End Function

    ''' <summary>
    ''' E.g. a work area of (0,0,1920,1040) with every MaxWindowMargin side at 5 gives
    ''' (-5,-5,1910,1030).
    ''' </summary>
    Private Function _GetMaxWindowSize() As Rectangle
        Dim workArea As Rectangle = Screen.PrimaryScreen.WorkingArea
        Return New Rectangle(workArea.Left - Me.MaxWindowMargin.Left, workArea.Top - Me.MaxWindowMargin.Top, workArea.Width - Me.MaxWindowMargin.Horizontal, workArea.Height - Me.MaxWindowMargin.Vertical)
    End Function

    ''' <summary>
    ''' Cancels every close while _CanClose is False; when it is True, one close goes through and
    ''' the flag is reset, so the next close is cancelled again.
    ''' </summary>
    Protected Sub _Closing(ByVal sender As Object, ByRef Cancel As Boolean)
        If Not _CanClose Then
            Cancel = True
        Else
            _CanClose = False
        End If
    End Sub

    ''' <summary>
    ''' Kills any leftover process of clsMos.OfficeFileName and of conime.exe.
    ''' </summary>
    Public Sub ZombiBuster()
        _ZombiBuster(clsMos.OfficeFileName)
        _ZombiBuster("conime.exe")
    End Sub

    Protected Shared Sub _ZombiBuster(processName As String)
        Dim i As Int16
        ' Calls the kill helper 16 times per name and sleeps 100 ms each time it returns 1, which
        ' adds at most 1.6 s of waiting per name.
        For i = 1 To 16
            Dim ret As Integer = NativeMethods.ECISKUtilKillProcess(processName)
            If 1 = ret Then
                Threading.Thread.Sleep(100)
            End If
        Next
    End Sub

    Public Sub RefreshWindowHandleList()
        ' Only the other-window list is filtered by title; each sub-window list takes every window
        ' of its class.
        _RefreshWindowHandleList(_OtherWindow.HwndList, _OtherWindow.ClassName, clsMos.InnerWindowTitle)
        For Each win In Me.SubWindowList
            _RefreshWindowHandleList(win.HwndList, win.ClassName, Nothing)
        Next
    End Sub

    Public Sub TileWindowSize()
        _TileWindowSize(Me.Hwnd)
    End Sub

    ''' <summary>
    ''' A minimized or maximized window is first shown normally, and the tile rectangle is applied
    ''' only if the window actually reports Normal afterwards.
    ''' </summary>
    Private Sub _TileWindowSize(handle As IntPtr)
        If NativeMethods.IsWindow(handle) Then
            Dim nWindowsState As FormWindowState = clsCommon.GetWindowState(handle)
            Select Case nWindowsState
                Case FormWindowState.Minimized
                    NativeMethods.ShowWindow(handle, NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL)
                Case FormWindowState.Maximized
                    NativeMethods.ShowWindow(handle, NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL)
            End Select
            NativeMethods.ShowWindow(handle, NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL)
            If clsCommon.GetWindowState(handle) = FormWindowState.Normal Then
                _SetWindowSize(handle, _GetTileWindowSize())
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fixes the main window and every other-window handle, recording whichever of them is in the
    ''' foreground; if none is, _TopOfficeHwnd keeps its earlier value.
    ''' </summary>
    Public Sub FixOfficeWindowSize()

        _FixWindowSize(Me.Hwnd, True)
        If Me.Hwnd = NativeMethods.GetForegroundWindow() Then _TopOfficeHwnd = Me.Hwnd

        For Each h In _OtherWindow.HwndList
            _FixWindowSize(h, True)
            If h = NativeMethods.GetForegroundWindow() Then _TopOfficeHwnd = h
        Next

    End Sub
    ''' <summary>
    ''' For windows that are not Office windows: a maximized window is moved to the maximum
    ''' rectangle instead of being restored, and a minimized one is left as it is.
    ''' </summary>
    Public Sub FixWindowSize(handle As IntPtr)
        _FixWindowSize(handle, False)
    End Sub

    Private Sub _FixWindowSize(handle As IntPtr, isOfficeWindow As Boolean)
        If NativeMethods.IsWindow(handle) Then
            Dim nWindowsState As FormWindowState = clsCommon.GetWindowState(handle)
            Select Case nWindowsState

                Case FormWindowState.Maximized
                    ' A maximized Office window is restored to Normal; the next call to this
                    ' method will then clamp it.
                    If isOfficeWindow Then
                        Call clsCommon.SetWindowState(handle, FormWindowState.Normal)
                    Else

                        Dim maxSize As Rectangle = _GetMaxWindowSize()
                        Dim windowSize As Rectangle = _GetWindowSize(handle)
                        If isOfficeWindow Then
                            _SetWindowSize(handle, New Rectangle(maxSize.Left, maxSize.Top - 8, maxSize.Width, maxSize.Height + 16))
                        Else
                            ' Extends the maximum rectangle 8 pixels up and makes it 10 taller,
                            ' e.g. (0,0,1920,1040) becomes (0,-8,1920,1050).
                            _SetWindowSize(handle, New Rectangle(maxSize.Left, maxSize.Top - 8, maxSize.Width, maxSize.Height + 10))


                        End If
                    End If

                Case FormWindowState.Minimized
                    If isOfficeWindow Then
                        Call clsCommon.SetWindowState(handle, FormWindowState.Normal)
                    End If

                ' Clamps a normal window into the maximum rectangle. Right and Bottom are derived
                ' from X and Width, so a window that sticks out on the left is shifted rather than
                ' cut, e.g. max (0,0,1920,1040) and window (-20,100,800,1000) give
                ' (0,100,800,940).
                Case FormWindowState.Normal
                    Dim maxSize As Rectangle = _GetMaxWindowSize()
                    Dim windowSize As Rectangle = _GetWindowSize(handle)
                    If windowSize <> Nothing Then
                        If maxSize.Left > windowSize.Left Then windowSize.X = maxSize.Left
                        If maxSize.Top > windowSize.Top Then windowSize.Y = maxSize.Top
                        If maxSize.Right < windowSize.Right Then windowSize.Width = windowSize.Width - (windowSize.Right - maxSize.Right)
                        If maxSize.Bottom < windowSize.Bottom Then windowSize.Height = windowSize.Height - (windowSize.Bottom - maxSize.Bottom)
                        _SetWindowSize(handle, windowSize)
                    End If

            End Select
        End If
    End Sub

    Protected Function _Release(o As Object) As Integer
        Try
            ' FinalReleaseComObject drops every reference the runtime wrapper holds; setting o to
            ' Nothing clears only this ByVal parameter.
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(o)
        Catch ex As Exception
        Finally
            o = Nothing
        End Try
    End Function

    Protected Sub _RefreshWindowHandleList(handleList As List(Of IntPtr), className As String, innerTitle As String)
        ' Walks backward so that RemoveAt does not shift the entries still to be checked.
        For i As Integer = handleList.Count - 1 To 0 Step -1
            If NativeMethods.IsWindow(handleList(i)) = 0 Then handleList.RemoveAt(i)
        Next
        Dim tHwnd As IntPtr = IntPtr.Zero
        Dim title As String = Space(256)
        Do
            Dim isOldHandle As Boolean
            ' A zero parent enumerates top-level windows, and passing the last handle found
            ' continues after it; a zero result ends the loop.
            tHwnd = NativeMethods.FindWindowEx(IntPtr.Zero, tHwnd, className, Nothing)
            If tHwnd <> IntPtr.Zero Then
                ' Hwnd itself and handles already in the list are never added twice.
                isOldHandle = (Me.Hwnd = tHwnd)
                If Not isOldHandle Then
                    For Each ptr In handleList
                        If ptr = tHwnd Then
                            isOldHandle = True
                            Exit For
                        End If
                    Next
                End If
                If Not isOldHandle Then
                    If IsNothing(innerTitle) Then
                        handleList.Add(tHwnd)
                    Else
                        NativeMethods.GetWindowText(tHwnd, title, Len(title))
                        ' Only the text before the first null character is matched, so a substring
                        ' match on innerTitle decides which windows are kept.
                        If title.Split(ControlChars.NullChar)(0).IndexOf(innerTitle) >= 0 Then handleList.Add(tHwnd)
                    End If
                End If
            Else
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Finds the thread that owns Hwnd and enumerates that thread's top-level windows: first for a
    ''' titled standard dialog, then for an Office dialog; it returns zero if neither is found or if
    ''' any call throws.
    ''' </summary>
    Public Overridable Function GetDialogBox() As IntPtr ' ダイアログボックス表示
        If NativeMethods.IsWindow(Me.Hwnd) Then
            Try
                Dim lngPID As Integer
                Dim lngTID As Integer
                lngTID = NativeMethods.GetWindowThreadProcessId(Me.Hwnd, lngPID)
                If lngTID = 0 Then Return IntPtr.Zero
                lngTID = NativeMethods.GetWindowThreadProcessId(Me.Hwnd, lngPID)
                If lngTID = 0 Then Return IntPtr.Zero
                Dim lngHwnd As Integer = 0

                ' Each callback stores the match in its ByRef argument and returns 0 to stop the
                ' enumeration, or 1 to continue.
                NativeMethods.EnumThreadWindows(lngTID, AddressOf _EnumThreadSubProc, lngHwnd)
                If 0 <> lngHwnd Then
                    Return New IntPtr(lngHwnd)
                Else
                    lngHwnd = 0
                    NativeMethods.EnumThreadWindows(lngTID, AddressOf _EnumThreadSubOfficeDialogBox, lngHwnd)
                    If 0 <> lngHwnd Then
                        Return New IntPtr(lngHwnd)
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' Class names are read into a 128-character buffer and cut at the first null; "#32770" is the
    ''' Win32 dialog class, and a dialog whose title starts with null (an empty title) is skipped.
    ''' </summary>
    Protected Function _EnumThreadSubProc(hWnd As IntPtr, ByRef lngPrm As Integer) As Integer
        Dim lngTYPE As String = Space(128)
        Dim strTTL As String = Space(516)

        Call NativeMethods.GetClassName(hWnd, lngTYPE, Len(lngTYPE))
        If lngTYPE.Substring(0, InStr(lngTYPE, vbNullChar) - 1) = "#32770" Then
            Call NativeMethods.GetWindowText(hWnd, strTTL, Len(strTTL))
            If strTTL.Substring(0, 1) <> vbNullChar Then
                lngPrm = CType(hWnd, Integer)
                Return 0
            End If
        End If

        Return 1
    End Function
    ''' <summary>
    ''' Same as _EnumThreadSubProc, but it also accepts any window of class Internet
    ''' Explorer_TridentDlgFrame whatever its title.
    ''' </summary>
    Protected Function _EnumThreadSubProcIE(hWnd As IntPtr, ByRef lngPrm As Integer) As Integer
        Dim lngTYPE As String = Space(128)
        Dim strTTL As String = Space(516)

        Call NativeMethods.GetClassName(hWnd, lngTYPE, Len(lngTYPE))
        If lngTYPE.Substring(0, InStr(lngTYPE, vbNullChar) - 1) = "#32770" Then
            Call NativeMethods.GetWindowText(hWnd, strTTL, Len(strTTL))
            If strTTL.Substring(0, 1) <> vbNullChar Then
                lngPrm = CType(hWnd, Integer)
                Return 0
            End If
        ElseIf lngTYPE.Substring(0, InStr(lngTYPE, vbNullChar) - 1) = "Internet Explorer_TridentDlgFrame" Then
            lngPrm = CType(hWnd, Integer)
            Return 0
        End If

        Return 1
    End Function

    ''' <summary>
    ''' Matches NUIDialog windows unless the title, cut at the first null, is empty or equals the
    ''' listed Japanese text.
    ''' </summary>
    Protected Function _EnumThreadSubOfficeDialogBox(hWnd As IntPtr, ByRef lngPrm As Integer) As Integer
        Dim lngTYPE As String = Space(128)
        Dim strTTL As String = Space(516)

        NativeMethods.GetClassName(hWnd, lngTYPE, Len(lngTYPE))
        If lngTYPE.Substring(0, InStr(lngTYPE, ControlChars.NullChar) - 1) = "NUIDialog" Then
            NativeMethods.GetWindowText(hWnd, strTTL, Len(strTTL))
            Dim str = strTTL.Substring(0, strTTL.IndexOf(ControlChars.NullChar))
            Dim isFound As Boolean = False
            For Each txt In {"ここに文字を入力してください", ""}
                If txt = str Then
                    isFound = True
                    Exit For
                End If
            Next
            If Not isFound Then
                lngPrm = CType(hWnd, Integer)
                Return 0
            End If
        End If

        Return 1
    End Function

    ''' <summary>
    ''' Finds a window by class and title and returns it only when it is visible and its owning
    ''' process id equals parentProcessId.
    ''' </summary>
    Protected Function _GetDialogBox(className As String, windowName As String, parentProcessId As Integer) As IntPtr
        Dim hDialog As IntPtr = NativeMethods.FindWindow(className, windowName)
        If NativeMethods.IsWindowVisible(hDialog) Then
            Dim processId As Integer
            NativeMethods.GetWindowThreadProcessId(hDialog, processId)
            If processId = parentProcessId Then Return hDialog
        End If
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' Posts WM_CLOSE to File Explorer folder windows (class CabinetWClass): all of them when
    ''' innerTitle is Nothing, otherwise those whose title contains it; exceptions end the scan
    ''' silently.
    ''' </summary>
    Public Shared Sub CloseFolderWindow(innerTitle As String)
        Dim tHwnd As IntPtr = IntPtr.Zero
        Dim title As String = Space(256)
        Try
            Do
                tHwnd = NativeMethods.FindWindowEx(IntPtr.Zero, tHwnd, "CabinetWClass", Nothing)
                If tHwnd <> IntPtr.Zero Then
                    If IsNothing(innerTitle) Then
                        ' PostMessage does not wait, so the enumeration carries on while the
                        ' windows are still closing.
                        NativeMethods.PostMessage(tHwnd, NativeMethods.PostMessages.WM_CLOSE, 0, 0)
                    Else
                        NativeMethods.GetWindowText(tHwnd, title, Len(title))
                        If title.Split(ControlChars.NullChar)(0).IndexOf(innerTitle) >= 0 Then NativeMethods.PostMessage(tHwnd, NativeMethods.PostMessages.WM_CLOSE, 0, 0)
                    End If
                Else
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Re-arms the close guard, e.g. after CloseOffice set _CanClose True but no closing event used
    ''' it up.
    ''' </summary>
    Public Sub CanNotClose()
        _CanClose = False
    End Sub
End Class
