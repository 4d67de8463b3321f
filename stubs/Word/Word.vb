' STAND-IN for Microsoft.Office.Interop.Word (the COM interop assembly of Microsoft Word).
' Word cannot be had here, so this assembly carries only the members that Magister calls
' (Form1.vb, Form1.CountersAndLabels.vb Button4_Click, Form1.SpreadsheetAndLetters.vb
' Button15_Click/InsertLines, Form1.EnvelopesAndMailing.vb
' Button17_Click). What it really does: it is a plain text word processor. Each document keeps
' the text and merge fields in the order the program types them (TypeText, TypeParagraph,
' InsertDateTime and MailMerge.Fields.Add all append to the active document); a merge field is
' kept as the placeholder «NAME». MailMerge.Execute writes the merged result as a UTF-8 text file
' Path.GetTempPath()\fusion-<yyyyMMdd-HHmmss-fff>.txt and prints "Publipostage: <path>" on the
' console: the main text once per record of a ";"-separated .csv source with a header row (field
' names matched to header names case-insensitively), or once with the «NAME» placeholders left
' when the source opened is not a readable .csv; with no source opened at all it throws, as Word
' does. Formatting (paper, indents, alignment) is only stored.
' Records are separated by a line of dashes. For labels, MailingLabel.CreateNewDocument puts the
' AutoText layout back as the active document's text and the label name heads the output.
' Documents are never shown or saved; Visible, Saved, Close and Quit only keep Word's calls working.

Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Word

    ' Created by CreateObject("Word.Application"); Mono's VB runtime finds it by this ProgId.
    <ProgId("Word.Application")>
    Public Class Application
        Friend ActiveDocument As _Document
        Private ReadOnly _documents As Documents
        Private ReadOnly _selection As Selection
        Private ReadOnly _normalTemplate As New Template()
        Private ReadOnly _mailingLabel As MailingLabel

        Public Sub New()
            _documents = New Documents(Me)
            _selection = New Selection(Me)
            _mailingLabel = New MailingLabel(Me)
        End Sub

        Public ReadOnly Property Documents As Documents
            Get
                Return _documents
            End Get
        End Property

        ' The selection always stands at the end of the active document.
        Public ReadOnly Property Selection As Selection
            Get
                Return _selection
            End Get
        End Property

        Public Property Visible As Boolean

        Public ReadOnly Property NormalTemplate As Template
            Get
                Return _normalTemplate
            End Get
        End Property

        Public ReadOnly Property MailingLabel As MailingLabel
            Get
                Return _mailingLabel
            End Get
        End Property

        Public Function CentimetersToPoints(Centimeters As Single) As Single
            Return Centimeters * 72.0F / 2.54F
        End Function

        ' Nothing to close or release: documents only live in memory.
        Public Sub Quit(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
        End Sub
    End Class

    Public Class Documents
        Private ReadOnly _app As Application

        Friend Sub New(app As Application)
            _app = app
        End Sub

        ' A new empty document, which becomes the active one (as in Word).
        Public Function Add() As Document
            Dim doc As New Document(_app)
            _app.ActiveDocument = doc
            Return doc
        End Function
    End Class

    ' One piece of a document's content: plain text, or a merge field when FieldName is set.
    Friend Class ContentPart
        Friend Text As String
        Friend FieldName As String
    End Class

    Public Class _Document
        Friend ReadOnly App As Application
        Friend ReadOnly Parts As New List(Of ContentPart)
        Private ReadOnly _pageSetup As New PageSetup()
        Private ReadOnly _paragraphs As New Paragraphs()
        Private ReadOnly _mailMerge As MailMerge

        Friend Sub New(app As Application)
            Me.App = app
            _mailMerge = New MailMerge(Me)
        End Sub

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return _pageSetup
            End Get
        End Property

        Public ReadOnly Property Paragraphs As Paragraphs
            Get
                Return _paragraphs
            End Get
        End Property

        ' The whole content of the document.
        Public ReadOnly Property Content As Range
            Get
                Return New Range(Me, 0, Parts.Count)
            End Get
        End Property

        Public ReadOnly Property MailMerge As MailMerge
            Get
                Return _mailMerge
            End Get
        End Property

        Public Property Saved As Boolean

        ' Makes this the active document, so the selection types into it.
        Public Sub [Select]()
            App.ActiveDocument = Me
        End Sub

        ' Nothing to save or release: the document only lives in memory.
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
        End Sub
    End Class

    Public Class Document
        Inherits _Document

        Friend Sub New(app As Application)
            MyBase.New(app)
        End Sub
    End Class

    Public Class PageSetup
        Public Property PaperSize As WdPaperSize
        Public Property Orientation As WdOrientation
    End Class

    Public Class Paragraphs
        Public Property SpaceAfter As Single
        Public Property SpaceBefore As Single
    End Class

    ' A span [Start, End) of a document's content parts.
    Public Class Range
        Friend ReadOnly Doc As _Document
        Friend ReadOnly Start As Integer
        Friend ReadOnly [End] As Integer

        Friend Sub New(doc As _Document, start As Integer, [end] As Integer)
            Me.Doc = doc
            Me.Start = start
            Me.End = [end]
        End Sub

        Public Sub Delete()
            Doc.Parts.RemoveRange(Start, [End] - Start)
        End Sub
    End Class

    Public Class Selection
        Private ReadOnly _app As Application
        Private ReadOnly _paragraphFormat As New ParagraphFormat()

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public ReadOnly Property ParagraphFormat As ParagraphFormat
            Get
                Return _paragraphFormat
            End Get
        End Property

        ' The insertion point: an empty range at the end of the active document.
        Public ReadOnly Property Range As Range
            Get
                Dim doc As _Document = _app.ActiveDocument
                Return New Range(doc, doc.Parts.Count, doc.Parts.Count)
            End Get
        End Property

        Public Sub TypeText(Text As String)
            _app.ActiveDocument.Parts.Add(New ContentPart With {.Text = Text})
        End Sub

        Public Sub TypeParagraph()
            _app.ActiveDocument.Parts.Add(New ContentPart With {.Text = Environment.NewLine})
        End Sub

        ' Types today's date in the given date picture (e.g. "dd/MM/yyyy"); as a field or not, the
        ' text is the same here.
        Public Sub InsertDateTime(DateTimeFormat As String, InsertAsField As Boolean)
            TypeText(DateTime.Now.ToString(DateTimeFormat, CultureInfo.InvariantCulture))
        End Sub
    End Class

    Public Class ParagraphFormat
        Public Property Alignment As WdParagraphAlignment
        Public Property LeftIndent As Single
    End Class

    Public Class Template
        Private ReadOnly _autoTextEntries As New AutoTextEntries()

        Public ReadOnly Property AutoTextEntries As AutoTextEntries
            Get
                Return _autoTextEntries
            End Get
        End Property

        Public Property Saved As Boolean
    End Class

    Public Class AutoTextEntries
        Friend ReadOnly Entries As New Dictionary(Of String, AutoTextEntry)(StringComparer.OrdinalIgnoreCase)

        ' Stores a copy of the range's content under the name.
        Public Function Add(Name As String, Range As Range) As AutoTextEntry
            Dim entry As New AutoTextEntry(Me, Name, Range.Doc.Parts.GetRange(Range.Start, Range.End - Range.Start))
            Entries(Name) = entry
            Return entry
        End Function
    End Class

    Public Class AutoTextEntry
        Private ReadOnly _owner As AutoTextEntries
        Private ReadOnly _name As String
        Friend ReadOnly Parts As List(Of ContentPart)

        Friend Sub New(owner As AutoTextEntries, name As String, parts As List(Of ContentPart))
            _owner = owner
            _name = name
            Me.Parts = parts
        End Sub

        Public Sub Delete()
            _owner.Entries.Remove(_name)
        End Sub
    End Class

    Public Class MailingLabel
        Private ReadOnly _app As Application

        Friend Sub New(app As Application)
            _app = app
        End Sub

        ' Lays the label out in the active document (the merge main document): its content becomes
        ' the named AutoText entry's content, and the label name (Name) is written at the top of the
        ' merge output. Address is not used (the program passes "").
        Public Sub CreateNewDocument(Name As String, Address As String, AutoText As String)
            Dim entry As AutoTextEntry = Nothing
            If Not _app.NormalTemplate.AutoTextEntries.Entries.TryGetValue(AutoText, entry) Then
                Throw New ArgumentException("AutoText entry not found: " & AutoText)
            End If
            Dim doc As _Document = _app.ActiveDocument
            doc.Parts.Clear()
            doc.Parts.AddRange(entry.Parts)
            doc.MailMerge.LabelName = Name
        End Sub
    End Class

    Public Class MailMerge
        Private ReadOnly _doc As _Document
        Private ReadOnly _fields As MailMergeFields
        Private _dataSource As String
        Friend LabelName As String

        Friend Sub New(doc As _Document)
            _doc = doc
            _fields = New MailMergeFields()
        End Sub

        Public ReadOnly Property Fields As MailMergeFields
            Get
                Return _fields
            End Get
        End Property

        Public Property MainDocumentType As WdMailMergeMainDocType
        Public Property Destination As WdMailMergeDestination

        ' Parameters in Word's order. Only Name is used: a ";"-separated .csv file is read at
        ' Execute; any other source is not read (its fields stay «NAME»).
        Public Sub OpenDataSource(Name As String, Optional Format As Object = Nothing, Optional ConfirmConversions As Object = Nothing,
                                  Optional [ReadOnly] As Object = Nothing, Optional LinkToSource As Object = Nothing,
                                  Optional AddToRecentFiles As Object = Nothing, Optional PasswordDocument As Object = Nothing,
                                  Optional PasswordTemplate As Object = Nothing, Optional Revert As Object = Nothing,
                                  Optional WritePasswordDocument As Object = Nothing, Optional WritePasswordTemplate As Object = Nothing,
                                  Optional Connection As Object = Nothing, Optional SQLStatement As Object = Nothing,
                                  Optional SQLStatement1 As Object = Nothing, Optional OpenExclusive As Object = Nothing,
                                  Optional SubType As Object = Nothing)
            _dataSource = Name
        End Sub

        ' Writes the merged text file (see the note at the top of this file).
        Public Sub Execute(Optional Pause As Object = Nothing)
            If _dataSource Is Nothing Then Throw New InvalidOperationException("This method or property is not available because the current mail merge main document needs a data source.")
            Dim records As List(Of Dictionary(Of String, String)) = ReadCsvRecords(_dataSource)
            Dim output As New StringBuilder()
            If LabelName IsNot Nothing Then
                output.AppendLine("Étiquettes : " & LabelName)
                output.AppendLine()
            End If
            If records Is Nothing Then
                output.AppendLine(Render(Nothing))
            Else
                For i As Integer = 0 To records.Count - 1
                    If i > 0 Then output.AppendLine("----------------------------------------")
                    output.AppendLine(Render(records(i)))
                Next
            End If
            Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(),
                "fusion-" & DateTime.Now.ToString("yyyyMMdd-HHmmss-fff", CultureInfo.InvariantCulture) & ".txt")
            File.WriteAllText(path, output.ToString(), New UTF8Encoding(False))
            Console.WriteLine("Publipostage: " & path)
        End Sub

        ' The main text with each field replaced by the record's value (or left as «NAME»).
        Private Function Render(record As Dictionary(Of String, String)) As String
            Dim text As New StringBuilder()
            Dim value As String = Nothing
            For Each part As ContentPart In _doc.Parts
                If part.FieldName Is Nothing Then
                    text.Append(part.Text)
                ElseIf record IsNot Nothing AndAlso record.TryGetValue(part.FieldName, value) Then
                    text.Append(value)
                Else
                    text.Append("«" & part.FieldName & "»")
                End If
            Next
            Return text.ToString()
        End Function

        ' Records of a ";"-separated .csv with a header row (system default encoding), or Nothing
        ' when there is no readable .csv source.
        Private Shared Function ReadCsvRecords(source As String) As List(Of Dictionary(Of String, String))
            If String.IsNullOrEmpty(source) OrElse
               Not String.Equals(IO.Path.GetExtension(source), ".csv", StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Dim lines As String()
            Try
                lines = File.ReadAllLines(source, Encoding.Default)
            Catch ex As Exception
                Return Nothing
            End Try
            Dim header As String() = Nothing
            Dim records As New List(Of Dictionary(Of String, String))
            For Each line As String In lines
                If line.Trim() = "" Then Continue For
                Dim cells As String() = line.Split(";"c)
                If header Is Nothing Then
                    header = cells
                    Continue For
                End If
                Dim record As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For c As Integer = 0 To header.Length - 1
                    Dim name As String = header(c).Trim()
                    If name <> "" AndAlso Not record.ContainsKey(name) Then
                        record(name) = If(c < cells.Length, cells(c), "")
                    End If
                Next
                records.Add(record)
            Next
            If header Is Nothing Then Return Nothing
            Return records
        End Function
    End Class

    Public Class MailMergeFields
        Friend Sub New()
        End Sub

        ' Puts the merge field in place of the range (in practice the end of the document).
        Public Sub Add(Range As Range, Name As String)
            Range.Delete()
            Range.Doc.Parts.Insert(Range.Start, New ContentPart With {.FieldName = Name})
        End Sub
    End Class

    Public Enum WdPaperSize
        wdPaperA4 = 7
        wdPaperEnvelope10 = 25
    End Enum

    Public Enum WdOrientation
        wdOrientPortrait = 0
        wdOrientLandscape = 1
    End Enum

    Public Enum WdParagraphAlignment
        wdAlignParagraphLeft = 0
        wdAlignParagraphJustify = 3
    End Enum

    Public Enum WdMailMergeMainDocType
        wdMailingLabels = 1
    End Enum

    Public Enum WdMailMergeDestination
        wdSendToNewDocument = 0
    End Enum

End Namespace
