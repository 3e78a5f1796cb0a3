' Stand-in for Word's object model (Microsoft.Office.Interop.Word): no registry serves the Word interop assembly,
' so this holds plain classes with only the members the program names. Members keep what is set on them; there is
' no renderer, so saving copies the opened file's bytes and keeps the document, which opening that file unchanged
' gives back. Collections add items with Add (see StandInCollection).
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core

Namespace Global.Microsoft.Office.Interop.Word

#Region "Application・Document"
    ''' <summary>Word本体。CreateObject("Word.Application.16")で作られる</summary>
    <ProgId("Word.Application.16")>
    Public Class Application
        ''' <summary>文書を閉じる前(Cancel=Trueで閉じない)</summary>
        Public Event DocumentBeforeClose(Doc As Document, ByRef Cancel As Boolean)

        Friend _ActiveDocument As Document
        Public ReadOnly Property Documents As Documents
        Public Property Browser As New Browser
        Public Property CommandBars As New Microsoft.Office.Core.CommandBars
        Public Property Dialogs As New Dialogs
        Public Property Options As New Options
        Public Property TaskPanes As New TaskPanes
        Public Property Templates As New Templates
        Public Property ScreenUpdating As Boolean = True
        Public Property Visible As Boolean

        Public Sub New()
            Documents = New Documents(Me)
        End Sub
        ''' <summary>開いている文書がないと例外(Wordと同じ)</summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                If _ActiveDocument Is Nothing Then Throw New COMException("This command is not available because no document is open.")
                Return _ActiveDocument
            End Get
        End Property
        Public ReadOnly Property ActiveWindow As Window
            Get
                Return ActiveDocument.ActiveWindow
            End Get
        End Property
        Public ReadOnly Property Selection As Selection
            Get
                Return ActiveWindow.ActivePane.Selection
            End Get
        End Property
        ''' <summary>すべての文書を閉じる。閉じるのを取り消されたらそこで止まる</summary>
        Public Sub Quit(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
            ' Only the documents are closed, last first, and the Application object stays usable
            ' afterwards. Word's Quit also ends the Word process.
            For i As Integer = Documents.Count To 1 Step -1
                If Not Documents(i)._Close(SaveChanges) Then Exit Sub
            Next
        End Sub
        Friend Function _BeforeClose(doc As Document) As Boolean
            Dim cancel As Boolean = False
            RaiseEvent DocumentBeforeClose(doc, cancel)
            Return Not cancel
        End Function
    End Class

    Public Class Documents
        Inherits StandInCollection(Of Document)
        ''' <summary>保存した文書(パスごと)。保存したときのままのファイルを開くと、保存した内容の文書になる(Wordと同じ)</summary>
        Friend Shared ReadOnly _Saved As New Dictionary(Of String, Document)
        Private ReadOnly _App As Application
        Public Sub New(app As Application)
            _App = app
        End Sub
        ''' <summary>新しい文書を加えて作業中の文書にする</summary>
        Public Overrides Function Add(Optional item As Document = Nothing) As Document
            item = MyBase.Add(item)
            item.Application = _App
            item.Activate()
            Return item
        End Function
        ''' <summary>既存のファイルを開いて作業中の文書にする(開いている文書ならそれを作業中にする)</summary>
        Public Function Open(FileName As Object, Optional ConfirmConversions As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional AddToRecentFiles As Object = Nothing, Optional PasswordDocument As Object = Nothing) As Document
            Dim fullName As String = Path.GetFullPath(CStr(FileName))
            For Each d As Document In Me
                If String.Equals(d.FullName, fullName, StringComparison.OrdinalIgnoreCase) Then
                    d.Activate()
                    Return d
                End If
            Next
            If Not File.Exists(fullName) Then Throw New COMException("File not found: " & fullName)
            Dim saved As Document = Nothing
            ' Word builds a new Document object from the file. This hands back the very object
            ' that was saved, with every member as it was left, and adds that same instance to the
            ' collection again.
            If _Saved.TryGetValue(fullName.ToUpperInvariant(), saved) AndAlso saved._SavedTime = File.GetLastWriteTimeUtc(fullName) Then Return Add(saved)
            ' Only the file's bytes are read and nothing in them is parsed. The opened document's
            ' paragraphs, sections, tables, comments and properties therefore start empty, unlike
            ' Word, which loads them from the file.
            Dim doc As New Document With {.FullName = fullName, .Name = Path.GetFileName(fullName), ._Bytes = File.ReadAllBytes(fullName)}
            Return Add(doc)
        End Function
        Public Sub Save(Optional NoPrompt As Object = Nothing, Optional OriginalFormat As Object = Nothing)
            For Each d As Document In Me
                d.Save()
            Next
        End Sub
    End Class

    Public Class Document
        Friend _Bytes As Byte() = New Byte() {}
        ''' <summary>最後に保存したときのファイルの書き込み時刻</summary>
        Friend _SavedTime As Date
        Private _Content As Range
        Private _Password As String = ""
        Private _BuiltInDocumentProperties As DocumentProperties

        Public Property Application As Application
        Public Property Name As String = ""
        Public Property FullName As String = ""
        Public Property ActiveWindow As New Window
        Public Property Background As New Shape
        Public Property Comments As New Comments
        Public Property CustomXMLParts As New CustomXMLParts
        Public Property Endnotes As New Endnotes
        Public Property Footnotes As New Footnotes
        Public Property InlineShapes As New InlineShapes
        Public Property ListParagraphs As New ListParagraphs
        Public Property PageSetup As New PageSetup
        Public ReadOnly Property Paragraphs As New Paragraphs
        Public Property Revisions As New Revisions
        Public ReadOnly Property Sections As New Sections
        Public Property Shapes As New Shapes
        Public Property Styles As New Styles
        Public Property Tables As New Tables
        Public Property TablesOfContents As New TablesOfContents
        Public Property Words As New Words
        Public Property HasPassword As Boolean
        Public Property ProtectionType As WdProtectionType = WdProtectionType.wdNoProtection
        Public Property RemoveDateAndTime As Boolean
        Public Property RemovePersonalInformation As Boolean
        Public Property ShowRevisions As Boolean
        Public Property TrackFormatting As Boolean
        Public Property TrackMoves As Boolean
        Public Property TrackRevisions As Boolean
        ''' <summary>文書のXML(フラットOPC)。スタンドインはファイルから作らない</summary>
        Public Property WordOpenXML As String = ""

        ''' <summary>組み込みプロパティ(1:Title 2:Subject 3:Author 4:Keywords 5:Comments の順)</summary>
        Public ReadOnly Property BuiltInDocumentProperties As Object
            Get
                If _BuiltInDocumentProperties Is Nothing Then
                    _BuiltInDocumentProperties = New DocumentProperties
                    ' Word's built-in collection holds many more properties, such as Last Author,
                    ' Revision Number and the dates. Here only these five exist, and each starts
                    ' as an empty string instead of being read from the file.
                    For Each n As String In {"Title", "Subject", "Author", "Keywords", "Comments"}
                        _BuiltInDocumentProperties.Add(New DocumentProperty With {.Name = n, .Value = ""})
                    Next
                End If
                Return _BuiltInDocumentProperties
            End Get
        End Property
        ''' <summary>引数なしで文書全体(段落・セクションは文書のもの)、Start/End指定でその範囲の文字列</summary>
        Public Function Range(Optional Start As Object = Nothing, Optional [End] As Object = Nothing) As Range
            If _Content Is Nothing Then _Content = New Range With {._Document = Me, .Paragraphs = Paragraphs, .Sections = Sections}
            ' Setting Text on this whole-document range only stores the string, after which Text
            ' no longer follows Paragraphs. In Word, writing to a range replaces the document's
            ' content.
            If Start Is Nothing AndAlso [End] Is Nothing Then Return _Content
            Dim text As String = _Content.Text
            Dim s As Integer = If(Start Is Nothing, 0, Math.Max(0, Math.Min(CInt(Start), text.Length)))
            Dim e As Integer = If([End] Is Nothing, text.Length, Math.Max(s, Math.Min(CInt([End]), text.Length)))
            ' The returned range has no link to the document, so setting its Text changes only
            ' this object and never the document, unlike a Word range.
            Return New Range With {.Start = s, .End = e, .Text = text.Substring(s, e - s), .Sections = Sections}
        End Function
        Public Sub Activate()
            Application._ActiveDocument = Me
        End Sub
        Public Sub Protect(Type As WdProtectionType, Optional NoReset As Object = Nothing, Optional Password As Object = Nothing)
            ProtectionType = Type
            _Password = If(Password Is Nothing, "", CStr(Password))
        End Sub
        ''' <summary>パスワードが違うと例外(Wordと同じ)</summary>
        Public Sub Unprotect(Optional Password As Object = Nothing)
            If ProtectionType <> WdProtectionType.wdNoProtection AndAlso _Password <> If(Password Is Nothing, "", CStr(Password)) Then
                Throw New COMException("The password is incorrect.")
            End If
            ProtectionType = WdProtectionType.wdNoProtection
        End Sub
        ''' <summary>開いたファイルの内容をそのまま書く(スタンドインには描画がない)</summary>
        Public Sub Save()
            ' A document that was never saved has no rooted path, so Save returns without doing
            ' anything. Word's Save on such a document asks for a file name instead.
            If FullName = "" OrElse Not Path.IsPathRooted(FullName) Then Exit Sub
            File.WriteAllBytes(FullName, _Bytes)
            _SavedTime = File.GetLastWriteTimeUtc(FullName)
            Documents._Saved(FullName.ToUpperInvariant()) = Me
        End Sub
        ''' <summary>拡張子がなければ既定の形式(.docx)を付けて保存し、その名前の文書になる</summary>
        Public Sub SaveAs2(Optional FileName As Object = Nothing, Optional FileFormat As Object = Nothing)
            ' FileFormat is ignored: the same bytes are written whatever format is asked for, and
            ' only .docx is ever added. Word converts the content to the given format.
            Dim fullPath As String = Path.GetFullPath(CStr(FileName))
            If Path.GetExtension(fullPath) = "" Then fullPath &= ".docx"
            FullName = fullPath
            Name = Path.GetFileName(fullPath)
            Save()
        End Sub
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
            _Close(SaveChanges)
        End Sub
        Friend Function _Close(saveChanges As Object) As Boolean
            If Not Application._BeforeClose(Me) Then Return False
            ' With SaveChanges left out the document closes unsaved. Word's default in that case
            ' is to prompt when there are unsaved changes.
            If saveChanges IsNot Nothing AndAlso CInt(saveChanges) = WdSaveOptions.wdSaveChanges Then Save()
            Application.Documents.RemoveItem(Me)
            If Application._ActiveDocument Is Me Then
                Application._ActiveDocument = If(Application.Documents.Count > 0, Application.Documents(Application.Documents.Count), Nothing)
            End If
            Return True
        End Function
        ''' <summary>
        ''' The body is empty because no undo list is kept, so there is nothing to clear.
        ''' </summary>
        Public Sub UndoClear()
        End Sub
    End Class
#End Region

#Region "ウィンドウ・表示・オプション"
    Public Class Window
        Public Property ActivePane As New Pane
        Public Property View As New View
    End Class
    Public Class Pane
        Public Property Selection As New Selection
    End Class
    Public Class Selection
        Public Property Comments As New Comments
        Public Property Find As New Find
        Public Property StoryType As WdStoryType
    End Class
    Public Class View
        Public Property MarkupMode As WdRevisionsMode
        Public Property RevisionsBalloonShowConnectingLines As Boolean
        Public Property RevisionsBalloonSide As WdRevisionsBalloonMargin
        Public Property RevisionsFilter As New RevisionsFilter
        Public Property ShowAll As Boolean
        Public Property ShowFieldCodes As Boolean
        Public Property ShowFormatChanges As Boolean
        Public Property ShowHiddenText As Boolean
        Public Property ShowInsertionsAndDeletions As Boolean
        Public Property ShowRevisionsAndComments As Boolean
        Public Property Type As WdViewType
    End Class
    Public Class RevisionsFilter
        Public Property Markup As WdRevisionsMarkup
        Public Property View As WdRevisionsView
    End Class
    Public Class Options
        Public Property AutoFormatAsYouTypeApplyBulletedLists As Boolean
        Public Property DeletedTextColor As WdColorIndex
        Public Property DeletedTextMark As WdDeletedTextMark
        Public Property InsertedTextColor As WdColorIndex
        Public Property InsertedTextMark As WdInsertedTextMark
        Public Property MoveFromTextColor As WdColorIndex
        Public Property MoveToTextColor As WdColorIndex
        Public Property PrintBackgrounds As Boolean
        Public Property RevisedPropertiesColor As WdColorIndex
        Public Property RevisedPropertiesMark As WdRevisedPropertiesMark
    End Class
    Public Class Browser
        Public Property Target As WdBrowseTarget
    End Class
    Public Class Find
        Public Property IgnorePunct As Boolean
        Public Property IgnoreSpace As Boolean
        Public Property MatchAllWordForms As Boolean
        Public Property MatchByte As Boolean
        Public Property MatchCase As Boolean
        Public Property MatchFuzzy As Boolean
        Public Property MatchPrefix As Boolean
        Public Property MatchSoundsLike As Boolean
        Public Property MatchSuffix As Boolean
        Public Property MatchWholeWord As Boolean
        Public Property MatchWildcards As Boolean
        Public Property Replacement As New Replacement
        Public Property Text As String = ""
        ''' <summary>書式の検索条件を消す(スタンドインは書式の条件を持たない)</summary>
        Public Sub ClearFormatting()
        End Sub
        Public Function ClearHitHighlight() As Boolean
            Return True
        End Function
    End Class
    Public Class Replacement
        Public Property Text As String = ""
        Public Sub ClearFormatting()
        End Sub
    End Class
    ''' <summary>Dialogs(wdDialog...)は種類ごとに作る</summary>
    Public Class Dialogs
        Inherits StandInCollection(Of Dialog)
        Private ReadOnly _ByType As New Dictionary(Of Integer, Dialog)
        Default Public Overloads ReadOnly Property Item(Index As WdWordDialog) As Dialog
            Get
                If Not _ByType.ContainsKey(Index) Then _ByType(Index) = Add()
                Return _ByType(Index)
            End Get
        End Property
    End Class
    Public Class Dialog
    End Class
    ''' <summary>TaskPanes(wdTaskPane...)は種類ごとに作る</summary>
    Public Class TaskPanes
        Inherits StandInCollection(Of TaskPane)
        Private ReadOnly _ByType As New Dictionary(Of Integer, TaskPane)
        Default Public Overloads ReadOnly Property Item(Index As WdTaskPanes) As TaskPane
            Get
                If Not _ByType.ContainsKey(Index) Then _ByType(Index) = Add()
                Return _ByType(Index)
            End Get
        End Property
    End Class
    Public Class TaskPane
        Public Property Visible As Boolean
    End Class
    Public Class Templates
        Inherits StandInCollection(Of Template)
        ''' <summary>文書パーツを読み込む(スタンドインのテンプレートは項目をすでに持っている)</summary>
        Public Sub LoadBuildingBlocks()
        End Sub
    End Class
    Public Class Template
        Public Property Name As String
        Public Property BuildingBlockEntries As New BuildingBlockEntries
    End Class
    Public Class BuildingBlockEntries
        Inherits StandInCollection(Of BuildingBlock)
    End Class
    Public Class BuildingBlock
        Public Property ID As String
        Public Property Name As String
    End Class
#End Region

#Region "範囲・段落・書式"
    Public Class Range
        Friend _Document As Document
        Private _Text As String
        Private _Characters As Characters
        Private ReadOnly _Information As New Dictionary(Of WdInformation, Object)

        Public Property Start As Integer
        Public Property [End] As Integer
        Public Property Bold As Integer
        Public Property Italic As Integer
        Public Property Cells As New Cells
        Public Property EndnoteOptions As New EndnoteOptions
        Public Property Fields As New Fields
        Public Property Font As New Font
        Public Property FootnoteOptions As New FootnoteOptions
        Public Property Hyperlinks As New Hyperlinks
        Public Property ListFormat As New ListFormat
        Public Property PageSetup As New PageSetup
        Public Property ParagraphFormat As New ParagraphFormat
        Public Property Paragraphs As New Paragraphs
        Public Property Revisions As New Revisions
        Public Property Sections As New Sections
        Public Property WordOpenXML As String = ""
        ''' <summary>文書全体の範囲で文字列を設定していなければ、段落の文字列をつないだもの</summary>
        Public Property Text As String
            Get
                If _Text Is Nothing AndAlso _Document IsNot Nothing Then
                    Return String.Concat(_Document.Paragraphs.Select(Function(p) p.Range.Text))
                End If
                Return If(_Text, "")
            End Get
            Set(value As String)
                _Text = value
            End Set
        End Property
        ''' <summary>最初に読んだときにTextの1文字ずつの範囲で作る。以後はその範囲を返す</summary>
        Public Property Characters As Characters
            Get
                If _Characters Is Nothing Then
                    _Characters = New Characters
                    Dim t As String = Text
                    For i As Integer = 0 To t.Length - 1
                        ' Each character range is a separate object with its own Text, so writing
                        ' to one leaves this range's Text unchanged. Later changes to Text also do
                        ' not rebuild this collection. In Word, both stay tied to the document.
                        _Characters.Add(New Range With {.Start = Start + i, .End = Start + i + 1, .Text = t(i)})
                    Next
                End If
                Return _Characters
            End Get
            Set(value As Characters)
                _Characters = value
            End Set
        End Property
        ''' <summary>範囲の情報(設定した値を返す)</summary>
        Public Property Information(Type As WdInformation) As Object
            Get
                ' Word works these values out from the layout, such as the page a range ends on.
                ' Here a type that was never set gives Nothing.
                Return If(_Information.ContainsKey(Type), _Information(Type), Nothing)
            End Get
            Set(value As Object)
                _Information(Type) = value
            End Set
        End Property
    End Class
    Public Class Characters
        Inherits StandInCollection(Of Range)
    End Class
    Public Class Words
        Inherits StandInCollection(Of Range)
    End Class
    Public Class Paragraphs
        Inherits StandInCollection(Of Paragraph)
        Public Property Alignment As WdParagraphAlignment
    End Class
    Public Class ListParagraphs
        Inherits StandInCollection(Of Paragraph)
    End Class
    Public Class Paragraph
        Public Property Alignment As WdParagraphAlignment
        Public Property CharacterUnitFirstLineIndent As Single
        Public Property FirstLineIndent As Single
        Public Property LeftIndent As Single
        Public Property LineSpacing As Single
        Public Property LineSpacingRule As WdLineSpacing
        Public Property LineUnitAfter As Single
        Public Property LineUnitBefore As Single
        Public Property RightIndent As Single
        Public Property Range As New Range
    End Class
    Public Class ParagraphFormat
        Public Property Alignment As WdParagraphAlignment
        Public Property SpaceBefore As Single
    End Class
    Public Class ListFormat
        Public Property ListLevelNumber As Integer
        Public Property ListString As String = ""
        Public Property ListType As WdListType
    End Class
    Public Class Font
        Public Property Bold As Integer
        Public Property Color As WdColor
        Public Property ColorIndex As WdColorIndex
        Public Property Emboss As Integer
        Public Property Fill As New FillFormat
        Public Property Hidden As Integer
        Public Property Italic As Integer
        Public Property Kerning As Single
        Public Property Line As New LineFormat
        Public Property Name As String = ""
        Public Property Outline As Integer
        Public Property Reflection As New ReflectionFormat
        Public Property Shadow As Integer
        Public Property Size As Single
        Public Property StrikeThrough As Integer
        Public Property TextColor As New ColorFormat
        Public Property TextShadow As New ShadowFormat
        Public Property Underline As WdUnderline
    End Class
    Public Class ColorFormat
        Public Property ObjectThemeColor As WdThemeColorIndex
        Public Property RGB As Integer
        Public Property TintAndShade As Single
    End Class
    Public Class FillFormat
        Public Property BackColor As New ColorFormat
        Public Property ForeColor As New ColorFormat
        Public Property PictureEffects As New PictureEffects
        Public Property Visible As MsoTriState
    End Class
    Public Class LineFormat
        Public Property ForeColor As New ColorFormat
        Public Property Weight As Single
    End Class
    Public Class ShadowFormat
        Public Property ForeColor As New ColorFormat
        Public Property OffsetX As Single
        Public Property OffsetY As Single
        Public Property Style As MsoShadowStyle
        Public Property Visible As MsoTriState
    End Class
    Public Class ReflectionFormat
        Public Property Type As Integer
    End Class
    Public Class GlowFormat
        Public Property Color As New ColorFormat
        Public Property Radius As Single
    End Class
    Public Class TextEffectFormat
        Public Property FontName As String = ""
        Public Property Text As String = ""
    End Class
    Public Class TextFrame
        Public Property [Next] As TextFrame
        Public Property Previous As TextFrame
    End Class
    Public Class EndnoteOptions
        Public Property NumberStyle As WdNoteNumberStyle
    End Class
    Public Class FootnoteOptions
        Public Property NumberStyle As WdNoteNumberStyle
        Public Property LayoutColumns As Integer
    End Class
    Public Class Styles
        Inherits StandInCollection(Of Style)
        Protected Overrides Function KeyOf(item As Style) As String
            Return item.NameLocal
        End Function
    End Class
    Public Class Style
        Public Property Font As New Font
        Public Property NameLocal As String = ""
    End Class
#End Region

#Region "セクション・ページ設定"
    Public Class Sections
        Inherits StandInCollection(Of Section)
        Public Property PageSetup As New PageSetup
    End Class
    Public Class Section
        Public Property Borders As New Borders
        Public Property Footers As New HeadersFooters
        Public Property Headers As New HeadersFooters
        Public Property PageSetup As New PageSetup
        Public Property Range As New Range
    End Class
    ''' <summary>Headers/Footers(wdHeaderFooter...)は番号の項目までを作る</summary>
    Public Class HeadersFooters
        Inherits StandInCollection(Of HeaderFooter)
        ''' <summary>
        ''' Word has three headers and three footers per section (primary, first page and even
        ''' pages). This collection makes as many items as the highest index asked for. For example,
        ''' Headers(5) on a new section adds five items and returns the fifth.
        ''' </summary>
        Public Sub New()
            _AutoCreate = True
        End Sub
    End Class
    Public Class HeaderFooter
        Public Property Range As New Range
        Public Property Shapes As New Shapes
    End Class
    Public Class Borders
        Inherits StandInCollection(Of Border)
        Public Property Enable As Integer
        Public Property InsideLineStyle As WdLineStyle
        Public Property OutsideColor As WdColor
        Public Property OutsideLineStyle As WdLineStyle
        Public Property OutsideLineWidth As WdLineWidth
        Public Property Shadow As Boolean
    End Class
    Public Class Border
    End Class
    Public Class PageSetup
        Public Property BottomMargin As Single
        Public Property LeftMargin As Single
        Public Property LinesPage As Single
        Public Property Orientation As WdOrientation
        Public Property PageHeight As Single
        Public Property PageWidth As Single
        Public Property PaperSize As WdPaperSize
        Public Property RightMargin As Single
        Public Property SectionStart As WdSectionStart
        Public Property TextColumns As New TextColumns
        Public Property TopMargin As Single
    End Class
    Public Class TextColumns
        Inherits StandInCollection(Of TextColumn)
        Public Property EvenlySpaced As Integer
        Public Property LineBetween As Integer
    End Class
    Public Class TextColumn
        Public Property Width As Single
    End Class
#End Region

#Region "表"
    Public Class Tables
        Inherits StandInCollection(Of Table)
        ''' <summary>行数・列数の表を加える</summary>
        Public Overloads Function Add(Range As Range, NumRows As Integer, NumColumns As Integer) As Table
            ' The given range's text is left as it is, and no cells are made. Word inserts the
            ' table at the range and replaces its content.
            Dim t As Table = Add(New Table With {.Range = Range})
            For r As Integer = 1 To NumRows
                t.Rows.Add()
            Next
            For c As Integer = 1 To NumColumns
                t.Columns.Add()
            Next
            Return t
        End Function
    End Class
    Public Class Table
        Private ReadOnly _Cells As New Dictionary(Of String, Cell)
        Public Property ApplyStyleHeadingRows As Boolean
        Public Property Borders As New Borders
        Public Property Columns As New Columns
        Public Property Range As New Range
        Public Property Rows As New Rows
        Public Property Spacing As Single
        ''' <summary>行・列のセル(最初に読んだときに作る)</summary>
        Public Function Cell(Row As Integer, Column As Integer) As Cell
            Dim key As String = Row & "," & Column
            ' Any row and column pair gives a cell, which is created on first use and kept, even
            ' beyond Rows.Count or Columns.Count. Word raises an error for a cell that is not in
            ' the table. For example, the key "2,3" holds row 2, column 3.
            If Not _Cells.ContainsKey(key) Then _Cells(key) = New Cell With {.RowIndex = Row, .ColumnIndex = Column}
            Return _Cells(key)
        End Function
    End Class
    Public Class Rows
        Inherits StandInCollection(Of Row)
    End Class
    Public Class Row
        Public Property HeadingFormat As Integer
        Public Property Height As Single
    End Class
    Public Class Columns
        Inherits StandInCollection(Of Column)
    End Class
    Public Class Column
        Public Property Width As Single
    End Class
    Public Class Cells
        Inherits StandInCollection(Of Cell)
    End Class
    Public Class Cell
        Public Property BottomPadding As Single
        Public Property ColumnIndex As Integer
        Public Property LeftPadding As Single
        Public Property Range As New Range
        Public Property RightPadding As Single
        Public Property RowIndex As Integer
        Public Property TopPadding As Single
    End Class
    Public Class TablesOfContents
        Inherits StandInCollection(Of TableOfContents)
    End Class
    Public Class TableOfContents
        Public Property IncludePageNumbers As Boolean
        Public Property LowerHeadingLevel As Integer
        Public Property Range As New Range
        Public Property RightAlignPageNumbers As Boolean
        Public Property TabLeader As WdTabLeader
        Public Property UpperHeadingLevel As Integer
    End Class
#End Region

#Region "コメント・変更履歴・脚注・フィールド"
    Public Class Comments
        Inherits StandInCollection(Of Comment)
        ''' <summary>コメントを加える(Indexは位置)</summary>
        Public Overrides Function Add(Optional item As Comment = Nothing) As Comment
            item = MyBase.Add(item)
            ' Index is the count right after adding, so it follows the order of Add calls. Word
            ' numbers comments by their place in the document, and removing a comment here does
            ' not renumber the rest.
            item.Index = Count
            Return item
        End Function
        ''' <summary>範囲にコメントを加える</summary>
        Public Overloads Function Add(Range As Range, Optional Text As Object = Nothing) As Comment
            Dim c As New Comment With {.Scope = Range}
            c.Range.Text = If(Text Is Nothing, "", CStr(Text))
            Return Add(c)
        End Function
    End Class
    Public Class Comment
        ''' <summary>返信の親コメント(返信でなければNothing)</summary>
        Public Property Ancestor As Comment
        Public Property Done As Boolean
        Public Property Index As Integer
        Public Property Range As New Range
        Public Property Scope As New Range
    End Class
    Public Class Revisions
        Inherits StandInCollection(Of Revision)
    End Class
    Public Class Revision
        Public Property Range As New Range
        Public Property Type As WdRevisionType
    End Class
    Public Class Footnotes
        Inherits StandInCollection(Of Footnote)
    End Class
    Public Class Footnote
        Public Property Range As New Range
        Public Property Reference As New Range
    End Class
    Public Class Endnotes
        Inherits StandInCollection(Of Endnote)
    End Class
    Public Class Endnote
        Public Property Range As New Range
        Public Property Reference As New Range
    End Class
    Public Class Fields
        Inherits StandInCollection(Of Field)
    End Class
    Public Class Field
        Public Property Type As WdFieldType
    End Class
    Public Class Hyperlinks
        Inherits StandInCollection(Of Hyperlink)
    End Class
    Public Class Hyperlink
    End Class
#End Region

#Region "図形"
    Public Class InlineShapes
        Inherits StandInCollection(Of InlineShape)
    End Class
    Public Class InlineShape
        Public Property AlternativeText As String = ""
        Public Property Fill As New FillFormat
        Public Property Glow As New GlowFormat
        Public ReadOnly Property HasSmartArt As Boolean
            Get
                Return Type = WdInlineShapeType.wdInlineShapeSmartArt
            End Get
        End Property
        Public Property Height As Single
        Public Property Line As New LineFormat
        Public Property Range As New Range
        Public Property Shadow As New ShadowFormat
        Public Property SmartArt As New SmartArt
        Public Property Type As WdInlineShapeType
        Public Property Width As Single
    End Class
    Public Class Shapes
        Inherits StandInCollection(Of Shape)
    End Class
    Public Class Shape
        Public Property Fill As New FillFormat
        Public Property Name As String = ""
        Public Property Rotation As Single
        Public Property TextEffect As New TextEffectFormat
        Public Property Type As MsoShapeType
    End Class
#End Region

#Region "Enums"
    Public Enum WdSaveOptions
        wdDoNotSaveChanges = 0
        wdSaveChanges = -1
    End Enum
    Public Enum WdOriginalFormat
        wdOriginalDocumentFormat = 1
    End Enum
    Public Enum WdBrowseTarget
        wdBrowsePage = 1
    End Enum
    Public Enum WdBuiltInProperty
        wdPropertyKeywords = 4
    End Enum
    Public Enum WdColor
        wdColorAutomatic = -16777216
    End Enum
    Public Enum WdColorIndex
        wdByAuthor = -1
        wdBlue = 2
        wdTurquoise = 3
    End Enum
    Public Enum WdDeletedTextMark
        wdDeletedTextMarkStrikeThrough = 1
    End Enum
    Public Enum WdFieldType
        wdFieldPage = 33
    End Enum
    Public Enum WdHeaderFooterIndex
        wdHeaderFooterPrimary = 1
    End Enum
    Public Enum WdInformation
        wdActiveEndPageNumber = 3
    End Enum
    Public Enum WdInlineShapeType
        wdInlineShapePicture = 3
        wdInlineShapeSmartArt = 15
        wdInlineShape3DModel = 19
    End Enum
    Public Enum WdInsertedTextMark
        wdInsertedTextMarkUnderline = 3
    End Enum
    Public Enum WdLineSpacing
        wdLineSpaceMultiple = 5
    End Enum
    Public Enum WdLineStyle
        wdLineStyleNone = 0
        wdLineStyleSingle = 1
    End Enum
    Public Enum WdLineWidth
        wdLineWidth150pt = 12
    End Enum
    Public Enum WdListType
        wdListNoNumbering = 0
        wdListBullet = 2
    End Enum
    Public Enum WdNoteNumberStyle
        wdNoteNumberStyleArabic = 0
        wdNoteNumberStyleUppercaseLetter = 3
        wdNoteNumberStyleLowercaseLetter = 4
    End Enum
    Public Enum WdOrientation
        wdOrientPortrait = 0
        wdOrientLandscape = 1
    End Enum
    Public Enum WdPaperSize
        wdPaperA4 = 7
        wdPaperA5 = 9
    End Enum
    Public Enum WdParagraphAlignment
        wdAlignParagraphCenter = 1
        wdAlignParagraphRight = 2
    End Enum
    Public Enum WdProtectionType
        wdNoProtection = -1
        wdAllowOnlyRevisions = 0
    End Enum
    Public Enum WdRevisedPropertiesMark
        wdRevisedPropertiesMarkNone = 0
    End Enum
    Public Enum WdRevisionType
        wdRevisionInsert = 1
        wdRevisionDelete = 2
        wdRevisionProperty = 3
        wdRevisionParagraphProperty = 10
    End Enum
    Public Enum WdRevisionsBalloonMargin
        wdRightMargin = 1
    End Enum
    Public Enum WdRevisionsMarkup
        wdRevisionsMarkupSimple = 1
        wdRevisionsMarkupAll = 2
    End Enum
    Public Enum WdRevisionsMode
        wdBalloonRevisions = 0
    End Enum
    Public Enum WdRevisionsView
        wdRevisionsViewFinal = 0
    End Enum
    Public Enum WdSectionStart
        wdSectionNewPage = 2
        wdSectionEvenPage = 3
    End Enum
    Public Enum WdStoryType
        wdCommentsStory = 4
    End Enum
    Public Enum WdTabLeader
        wdTabLeaderSpaces = 0
        wdTabLeaderDots = 1
    End Enum
    Public Enum WdTaskPanes
        wdTaskPaneNav = 22
    End Enum
    Public Enum WdThemeColorIndex
        wdThemeColorAccent4 = 7
        wdThemeColorAccent5 = 8
    End Enum
    Public Enum WdUnderline
        wdUnderlineNone = 0
        wdUnderlineSingle = 1
    End Enum
    Public Enum WdViewType
        wdPrintView = 3
    End Enum
    Public Enum WdWordDialog
        wdDialogEditFind = 112
    End Enum
    ' 以下はファイル単位のImports(列挙型のImports)だけが名前を使う
    Public Enum WdUnits
        wdCharacter = 1
    End Enum
    Public Enum WdStatistic
        wdStatisticWords = 0
    End Enum
    Public Enum WdSeekView
        wdSeekMainDocument = 0
    End Enum
    Public Enum WdCollapseDirection
        wdCollapseStart = 1
    End Enum
    Public Enum WdBreakType
        wdPageBreak = 7
    End Enum
    Public Enum XlVAlign
        xlVAlignCenter = -4108
    End Enum
    Public Enum XlHAlign
        xlHAlignCenter = -4108
    End Enum
#End Region

End Namespace
