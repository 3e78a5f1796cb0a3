' Stand-in for the Windows Shell type libraries (SHDocVw = shdocvw.dll, Shell32 = shell32.dll): no registry serves
' their interop assemblies, so this holds only the names velrovikStartMenu._IsOtherAppRun uses.

Namespace Global.SHDocVw

    ''' <summary>開いているシェルのウィンドウ(エクスプローラーなど)の一覧</summary>
    Public Class ShellWindows
        Inherits List(Of IWebBrowser2)
    End Class

    Public Interface IWebBrowser2
        ReadOnly Property FullName As String
        ReadOnly Property LocationURL As String
        ReadOnly Property LocationName As String
    End Interface

End Namespace

Namespace Global.Shell32

    Public Class Shell
        ''' <summary>シェルのウィンドウの一覧(スタンドインには開いているウィンドウがない)</summary>
        Public Function Windows() As Object
            Return New SHDocVw.ShellWindows
        End Function
    End Class

End Namespace
