' STAND-IN for Microsoft.Office.Interop.Excel (the COM interop assembly of Microsoft Excel).
' Excel cannot be had here, so this assembly carries only the members that Magister calls
' (Form1.SpreadsheetAndLetters.vb Button14_Click and releaseObject). What it really does: a new workbook holds one
' in-memory sheet named "Feuil1" whose cells keep the values the program sets; Workbook.SaveAs
' writes them to the given file as UTF-8 text, one row a line (rows 1 to the last used), cells
' separated by tabs (columns 1 to the last used). Number and file formats are accepted and ignored.

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Private ReadOnly _workbooks As Workbooks

        Public Sub New()
            _workbooks = New Workbooks()
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _workbooks
            End Get
        End Property

        ' The first sheet of the last workbook added.
        Public ReadOnly Property ActiveSheet As Object
            Get
                Return _workbooks.Active.Sheets("Feuil1")
            End Get
        End Property

        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Friend Active As Workbook

        Friend Sub New()
        End Sub

        ' Template is ignored: every new workbook has the single sheet "Feuil1".
        Public Function Add(Template As Object) As Workbook
            Active = New Workbook()
            Return Active
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _sheets As New Sheets()

        Friend Sub New()
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return _sheets
            End Get
        End Property

        Public Sub SaveAs(Filename As Object, Optional FileFormat As Object = Nothing)
            _sheets.Feuil1.Save(CStr(Filename))
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing)
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly Feuil1 As New Worksheet()

        Friend Sub New()
        End Sub

        ' Sheets by name; the only sheet is "Feuil1" (names compared case-insensitively, as Excel does).
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If Not String.Equals(CStr(Index), "Feuil1", StringComparison.OrdinalIgnoreCase) Then
                    Throw New ArgumentException("No sheet named " & CStr(Index))
                End If
                Return Feuil1
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Values As New Dictionary(Of Integer, Dictionary(Of Integer, Object))

        Friend Sub New()
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me)
            End Get
        End Property

        Friend Sub Save(fileName As String)
            Dim lastRow As Integer = 0
            Dim lastColumn As Integer = 0
            For Each row As KeyValuePair(Of Integer, Dictionary(Of Integer, Object)) In Values
                lastRow = Math.Max(lastRow, row.Key)
                For Each column As Integer In row.Value.Keys
                    lastColumn = Math.Max(lastColumn, column)
                Next
            Next
            Dim text As New System.Text.StringBuilder()
            For r As Integer = 1 To lastRow
                Dim cells As New List(Of String)
                Dim rowValues As Dictionary(Of Integer, Object) = Nothing
                Values.TryGetValue(r, rowValues)
                For c As Integer = 1 To lastColumn
                    Dim value As Object = Nothing
                    If rowValues IsNot Nothing Then rowValues.TryGetValue(c, value)
                    cells.Add(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                Next
                text.AppendLine(String.Join(vbTab, cells))
            Next
            IO.File.WriteAllText(fileName, text.ToString(), New System.Text.UTF8Encoding(False))
        End Sub
    End Class

    ' Cells or columns of a sheet. Cells(row, column) = value sets a cell; Columns("C:C") gives a
    ' range whose NumberFormat can be set (and is ignored).
    Public Class Range
        Private ReadOnly _sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            _sheet = sheet
        End Sub

        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Return New Range(_sheet)
            End Get
            Set(value As Object)
                If ColumnIndex Is Nothing Then Throw New NotSupportedException("Only Cells(row, column) can be set")
                Dim row As Integer = CInt(RowIndex)
                If Not _sheet.Values.ContainsKey(row) Then _sheet.Values(row) = New Dictionary(Of Integer, Object)
                _sheet.Values(row)(CInt(ColumnIndex)) = value
            End Set
        End Property

        Public Property NumberFormat As Object
    End Class

    Public Enum XlFileFormat
        xlOpenXMLWorkbook = 51
        xlExcel8 = 56
    End Enum

End Namespace
