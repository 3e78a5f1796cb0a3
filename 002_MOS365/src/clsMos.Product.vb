' Holds the shared, read-only constants of this clsMos build: display names, folder names, Word
' registry key paths, XML namespace prefixes and the random question patterns. It also has helpers
' that build paths under the user's roaming application data folder. Other classes read these
' values, for example Q1_01 combines _StudyDocumentsFolderName and _StudyFolderName with the
' desktop path.
Imports System.IO

Partial Public Class clsMos
    Inherits clsMosBase

    Public Shared ReadOnly VersionCode As String = "01.001"
    Public Shared ReadOnly ModelNumber As String = "FPT1913"
    Public Shared ReadOnly BookConstName As String = "MOS Word 365 対策テキスト＆問題集"
    Public Shared ReadOnly VelrovikUrl As String = "https://www.publisher.example/goods/downloads/officespecialist/fpt2302/j7w65/movie/index.html"
    Public Shared ReadOnly UpdatePage As String = "https://www.publisher.example/goods/downloads/officespecialist/fpt2302/update.html"
    Public Shared ReadOnly CourseName As String = "Word 365"
    Public Shared ReadOnly TextName As String = "Word"
    Public Shared ReadOnly TextNameForCSV As String = "Word 365"
    Public Shared ReadOnly LevelName As String = "一般(アソシエイト)"
    ''' <summary>
    ''' Each of these three values contains a backslash, so each names a folder inside another
    ''' folder rather than a single folder.
    ''' </summary>
    Public Shared ReadOnly HistoryFolderName As String = "VELROVIK Shuppan History\MOS 365-Word"
    Public Shared ReadOnly AuthFolderName As String = "VELROVIK Shuppan Auth\MOS 365-Word"
    Public Shared ReadOnly ProfilesFolderName As String = "VELROVIK Shuppan Profiles\MOS 365-Word"
    Friend Shared ReadOnly _StudyDocumentsFolderName As String = "VELROVIK Shuppan Documents"
    ''' <summary>
    ''' Unlike the other folder names, this is an absolute path on the C: drive.
    ''' </summary>
    Friend Shared ReadOnly _StudyDataFolderName As String = "C:\VELROVIK Shuppan Program"
    Friend Shared ReadOnly _3DObjectFolderName As String = "3D Objects"
    ''' <summary>
    ''' Q1_01 joins this value with the desktop path and _StudyDocumentsFolderName to find
    ''' settingBackup.xml.
    ''' </summary>
    Friend Shared ReadOnly _StudyFolderName As String = "MOS 365-Word(2)"
    Public Shared ReadOnly PrintTitleName As String = "MOS Word 365"
    Friend Shared ReadOnly _IconName As String = "MOS365.icon.ico"
    Public Shared ReadOnly OfficeAppClassName As String = "clsWordWindow"
    Friend Shared ReadOnly _OfficeVersion As String = "16.0"
    Public Shared ReadOnly OfficeProductName As String() = New String() {"365", "2021", "2024"}
    Public Shared ReadOnly _RamdomMustSelectStandardPatterns As Integer = 1
    ''' <summary>
    ''' One pattern holding four key/value pairs, whose values add up to 9 (2 + 3 + 3 + 1).
    ''' </summary>
    Public Shared ReadOnly _RamdomQuestPatterns As List(Of Dictionary(Of Integer, Integer)) =
        New List(Of Dictionary(Of Integer, Integer)) From {
            New Dictionary(Of Integer, Integer) From {{1, 2}, {4, 3}, {5, 3}, {6, 1}}
        }
    ''' <summary>
    ''' One tuple with first item 1, paired with five (n, 5) pairs for n from 1 to 5.
    ''' </summary>
    Public Shared ReadOnly _RamdomMustSelectQuestPatterns As List(Of Tuple(Of Integer, List(Of Tuple(Of Integer, Integer)))) =
        New List(Of Tuple(Of Integer, List(Of Tuple(Of Integer, Integer)))) From {
            Tuple.Create(1, New List(Of Tuple(Of Integer, Integer)) From {
                Tuple.Create(1, 5), Tuple.Create(2, 5), Tuple.Create(3, 5), Tuple.Create(4, 5), Tuple.Create(5, 5)
            })
        }
    ''' <summary>
    ''' Six category titles in a fixed order.
    ''' </summary>
    Public Shared ReadOnly StandardList As String() = New String() {"文書の管理", "文字、段落、セクションの挿入と書式設定", "表やリストの管理", "参考資料の作成と管理", "グラフィック要素の挿入と書式設定", "文書の共同作業の管理"}
    ''' <summary>
    ''' RGB values 43, 87, 154, a dark blue.
    ''' </summary>
    Public Shared ReadOnly InstructionFormLineColor As Color = Color.FromArgb(43, 87, 154)
    Public Shared ReadOnly OfficeAppName As String = "MOS 365 Word"
    Public Shared ReadOnly OfficeFileName As String = "WINWORD.EXE"
    Public Shared ReadOnly WindowClassName As String = "OpusApp"
    Public Shared ReadOnly InnerWindowTitle As String = "Word"
    ''' <summary>
    ''' These key paths carry no hive name, so each is opened below a registry hive; all except
    ''' OfficeSymbolKey share the Word options prefix, while OfficeSymbolKey points to
    ''' Common\General.
    ''' </summary>
    Public Shared ReadOnly OfficeOptionsKey As String = "Software\Microsoft\Office\16.0\Word\Options"
    Public Shared ReadOnly OfficeStatusBarKey As String = "Software\Microsoft\Office\16.0\Word\StatusBar"
    Public Shared ReadOnly OfficeReadingLocationsKey As String = "Software\Microsoft\Office\16.0\Word\Reading Locations"
    Public Shared ReadOnly OfficeSecurityKey As String = "Software\Microsoft\Office\16.0\Word\Security"
    Public Shared ReadOnly OfficeErrorCheckingKey As String = "Software\Microsoft\Office\16.0\Word\Error Checking"
    Public Shared ReadOnly OfficeSymbolKey As String = "Software\Microsoft\Office\16.0\Common\General"
    ''' <summary>
    ''' Like ProductRootKey below, this path starts at the hive's top level rather than under a
    ''' Software\Microsoft prefix.
    ''' </summary>
    Public Shared ReadOnly MachineUuid As String = "SYSTEM\HardwareConfig"
    Public Shared ReadOnly ProductRootKey As String = "SOFTWARE\PELVITIA LEARNING MEDIA\WD365S"
    Public Shared ReadOnly ProductVersionKey As String = "ProductVersion"
    ''' <summary>
    ''' Each inner array pairs a prefix (element 0) with its namespace URI (element 1), e.g. "w"
    ''' with the WordprocessingML main namespace.
    ''' </summary>
    Public Shared ReadOnly XmlNamespaceList As String()() = New String()() {
        New String() {"pkg", "http://schemas.microsoft.com/office/2006/xmlPackage"},
        New String() {"mc", "http://schemas.openxmlformats.org/markup-compatibility/2006"},
        New String() {"r", "http://schemas.openxmlformats.org/officeDocument/2006/relationships"},
        New String() {"o", "urn:schemas-microsoft-com:office:office"},
        New String() {"v", "urn:schemas-microsoft-com:vml"},
        New String() {"w", "http://schemas.openxmlformats.org/wordprocessingml/2006/main"},
        New String() {"wp", "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"},
        New String() {"a", "http://schemas.openxmlformats.org/drawingml/2006/main"},
        New String() {"c", "http://schemas.openxmlformats.org/drawingml/2006/chart"},
        New String() {"dgm", "http://schemas.openxmlformats.org/drawingml/2006/diagram"},
        New String() {"pic", "http://schemas.openxmlformats.org/drawingml/2006/picture"},
        New String() {"xdr", "http://schemas.openxmlformats.org/drawingml/2006/spreadsheetDrawing"},
        New String() {"a14", "http://schemas.microsoft.com/office/drawing/2010/main"},
        New String() {"wps", "http://schemas.microsoft.com/office/word/2010/wordprocessingShape"}
    }
    ''' <summary>
    ''' An empty jagged array, so a loop over it runs zero times.
    ''' </summary>
    Public Shared ReadOnly SubWindowHandleList As String()() = New String()() {}

    ''' <summary>
    ''' Returns the Type of clsWordWindow, the same class that OfficeAppClassName names as text.
    ''' </summary>
    Public Shared Function GetOfficeType() As Type
        Return GetType(clsWordWindow)
    End Function

    ''' <summary>
    ''' Each helper below combines the roaming application data folder with fixed subfolder names
    ''' and does not check or create the folder.
    ''' </summary>
    Public Shared Function GetTemplatesChartsFolderPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Templates", "Charts")
    End Function

    Public Shared Function GetTemplatesDocumentThemesFolderPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Templates", "Document Themes")
    End Function

    Public Shared Function GetDocumentBuildingBlocksFolderPath() As String
        ' Unlike the other helpers, this path ends in two fixed numeric subfolders, 1041 and 16.
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Document Building Blocks", "1041", "16")
    End Function

    ''' <summary>
    ''' Theme Colors here and Theme Fonts below are subfolders of the path that
    ''' GetDocumentThemesPath and GetTemplatesDocumentThemesFolderPath both return.
    ''' </summary>
    Public Shared Function GetDocumentThemesThemeColorsPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Templates", "Document Themes", "Theme Colors")
    End Function

    Public Shared Function GetDocumentThemesThemeFontsPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Templates", "Document Themes", "Theme Fonts")
    End Function

    Public Shared Function GetQuickStylesPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "QuickStyles")
    End Function

    Public Shared Function GetDocumentThemesPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Templates", "Document Themes")
    End Function

    Public Shared Function GetDocumentWordPath() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Word")
    End Function

End Class
