''' <summary>
''' レジストリ登録更新情報クラス
''' </summary>
Public Class UpdateRegistryInfo
    ''' <summary>
    ''' Operation codes are lowercase strings. The Operation setter does not check them, so a value
    ''' other than "add", "mod" or "del" is stored exactly as given.
    ''' </summary>
    Public Const OperationAdd As String = "add"
    Public Const OperationMod As String = "mod"
    Public Const OperationDel As String = "del"
    ''' <summary>
    ''' Value-kind codes are digit strings, not numbers, so ValueKind must be compared as a string.
    ''' For example, "01" does not match ValueKindDWORD.
    ''' </summary>
    Public Const ValueKindSZ As String = "0"
    Public Const ValueKindDWORD As String = "1"
    Public Const ValueKindQWORD As String = "2"
    ''' <summary>
    ''' Target-bit codes reuse the digits "0" to "2" that the value-kind codes also use. A bare "0"
    ''' means TargetBitAll only when it is held in TargetBit.
    ''' </summary>
    Public Const TargetBitAll As String = "0"
    Public Const TargetBit64 As String = "1"
    Public Const TargetBit32 As String = "2"
    ''' <summary>操作</summary>
    Private _Operation As String
    ''' <summary>パス</summary>
    Private _Path As String
    ''' <summary>キー名</summary>
    Private _KeyName As String
    ''' <summary>キー値</summary>
    Private _KeyValue As String
    ''' <summary>値の種類</summary>
    Private _ValueKind As String
    ''' <summary>対象Bit</summary>
    Private _TargetBit As String
    ''' <summary>対象Excelバージョン</summary>
    Private _TargetVer As String
    ''' <summary>
    ''' 操作
    ''' </summary>
    Public Property Operation As String
        Get
            ' Returns Nothing until a value has been assigned, because the backing field has no
            ' initializer.
            Return _Operation
        End Get
        Set(value As String)
            ' Stored without trimming, case folding or validation, so callers comparing against
            ' the constants above must pass them exactly.
            _Operation = value
        End Set
    End Property
    ''' <summary>
    ''' パス
    ''' </summary>
    Public Property Path As String
        Get
            Return _Path
        End Get
        Set(value As String)
            _Path = value
        End Set
    End Property
    ''' <summary>
    ''' キー名
    ''' </summary>
    Public Property KeyName As String
        Get
            Return _KeyName
        End Get
        Set(value As String)
            _KeyName = value
        End Set
    End Property
    ''' <summary>
    ''' キー値
    ''' </summary>
    Public Property KeyValue As String
        Get
            Return _KeyValue
        End Get
        Set(value As String)
            _KeyValue = value
        End Set
    End Property
    ''' <summary>
    ''' 値の種類
    ''' </summary>
    Public Property ValueKind As String
        Get
            Return _ValueKind
        End Get
        Set(value As String)
            _ValueKind = value
        End Set
    End Property
    ''' <summary>
    ''' 対象Bit
    ''' </summary>
    Public Property TargetBit As String
        Get
            Return _TargetBit
        End Get
        Set(value As String)
            _TargetBit = value
        End Set
    End Property
    ''' <summary>
    ''' 対象Excelバージョン
    ''' </summary>
    Public Property TargetVer As String
        Get
            Return _TargetVer
        End Get
        Set(value As String)
            _TargetVer = value
        End Set
    End Property

End Class
''' <summary>
''' コピー更新情報クラス
''' </summary>
Public Class UpdateFileInfo
    ''' <summary>
    ''' Type codes follow the same digit-string convention as the registry class, so "0" and "1"
    ''' must be compared as strings.
    ''' </summary>
    Public Const TypeFile As String = "0"
    Public Const TypeDirectory As String = "1"
    ''' <summary>
    ''' These duplicate the registry class's operation strings but are separate constants, so
    ''' changing one set does not change the other.
    ''' </summary>
    Public Const OperationAdd As String = "add"
    Public Const OperationMod As String = "mod"
    Public Const OperationDel As String = "del"
    ''' <summary>
    ''' All four backing fields start as Nothing. Each property below returns its field unchanged
    ''' and assigns it without any check.
    ''' </summary>
    Private _Type As String
    Private _Operation As String
    Private _Path As String
    Private _TargetVer As String
    ''' <summary>
    ''' 種類
    ''' </summary>
    Public Property Type As String
        Get
            Return _Type
        End Get
        Set(value As String)
            _Type = value
        End Set
    End Property
    ''' <summary>
    ''' 操作
    ''' </summary>
    Public Property Operation As String
        Get
            Return _Operation
        End Get
        Set(value As String)
            _Operation = value
        End Set
    End Property
    ''' <summary>
    ''' パス
    ''' </summary>
    Public Property Path As String
        Get
            Return _Path
        End Get
        Set(value As String)
            _Path = value
        End Set
    End Property
    ''' <summary>
    ''' 対象Excelバージョン
    ''' </summary>
    Public Property TargetVer As String
        Get
            ' Held as free text. Nothing here parses or compares it as a version number.
            Return _TargetVer
        End Get
        Set(value As String)
            _TargetVer = value
        End Set
    End Property
End Class
