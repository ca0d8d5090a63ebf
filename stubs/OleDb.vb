' Stand-in for the Windows OLE DB providers Microsoft.ACE.OLEDB.12.0 and Microsoft.Jet.OLEDB.4.0
' (System.Data.OleDb), which can't be had off Windows: Mono's OleDbConnection throws
' NotImplementedException. The project compiles this file only off Windows; on Windows the real
' provider stays. Only the members importExcel and exportDatas call are here.
' - Excel (Extended Properties 'Excel ...'): workbooks (.xls, .xlsx) are read through the
'   ExcelDataReader package, each worksheet a table "Name$"; CREATE TABLE and INSERTs write an .xlsx
'   through the DocumentFormat.OpenXml package when the connection closes, with a header row of the
'   column names (HDR=YES).
' - Access (any other connection): no served package writes .accdb files, so CREATE TABLE and
'   INSERTs are only checked (each INSERT's values against its column list) and nothing is written.
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String = ""
        Friend b_excel, b_imex As Boolean
        Friend t_file As String
        ''' <summary>Worksheets read from the file: name with "$", then its rows.</summary>
        Friend sheets As New Dictionary(Of String, List(Of Object()))(StringComparer.OrdinalIgnoreCase)
        ''' <summary>The table made by CREATE TABLE, its columns and the rows inserted.</summary>
        Friend t_table As String
        Friend cols As New List(Of String)
        Friend rows As New List(Of Object())

        Public Sub Open()
            Dim cs As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            t_file = CStr(cs("Data Source"))
            Dim t_ext As String = If(cs.ContainsKey("Extended Properties"), CStr(cs("Extended Properties")), "")
            b_excel = t_ext.StartsWith("Excel", StringComparison.OrdinalIgnoreCase)
            b_imex = Regex.IsMatch(t_ext, "IMEX\s*=\s*1", RegexOptions.IgnoreCase)
            If Not File.Exists(t_file) Then
                If b_excel Then Return
                Throw New FileNotFoundException("找不到文件 " & t_file, t_file)
            End If
            If Not b_excel Then Return
            Using fs As New FileStream(t_file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
                  rd As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(fs)
                Do
                    Dim l As New List(Of Object())
                    ' Keeps every row, the first included, as data whatever HDR says. The real
                    ' provider, with HDR=YES by default, takes the first row as column names and
                    ' leaves it out of the rows and of count(*).
                    While rd.Read()
                        Dim a(rd.FieldCount - 1) As Object
                        For i As Integer = 0 To rd.FieldCount - 1
                            a(i) = rd.GetValue(i)
                            If a(i) Is Nothing Then
                                a(i) = DBNull.Value
                            ElseIf b_imex Then
                                ' With IMEX=1 every cell becomes text here; the real provider
                                ' reads only columns of mixed types as text.
                                a(i) = Convert.ToString(a(i), CultureInfo.InvariantCulture)
                            End If
                        Next
                        l.Add(a)
                    End While
                    sheets(rd.Name & "$") = l
                Loop While rd.NextResult()
            End Using
        End Sub

        Public Function GetSchema(ByVal t_collection As String) As DataTable
            Dim dt As New DataTable(t_collection)
            dt.Columns.Add("TABLE_NAME", GetType(String))
            ' t_collection is ignored: any name gives the sheet names in a single TABLE_NAME
            ' column, while the real GetSchema answers each collection with its own columns.
            For Each t_name As String In sheets.Keys
                dt.Rows.Add(t_name)
            Next
            Return dt
        End Function

        Friend Function Sheet(ByVal t_name As String) As List(Of Object())
            If Not sheets.ContainsKey(t_name) Then Throw New InvalidOperationException("找不到对象 '" & t_name & "'")
            Return sheets(t_name)
        End Function

        ''' <summary>
        ''' An Excel table made on this connection is written out here, once.
        ''' </summary>
        Public Sub Close()
            If Not b_excel OrElse t_table Is Nothing Then Return
            Using doc As SpreadsheetDocument = SpreadsheetDocument.Create(t_file, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
                Dim wb As WorkbookPart = doc.AddWorkbookPart()
                wb.Workbook = New Workbook()
                Dim ws As WorksheetPart = wb.AddNewPart(Of WorksheetPart)()
                Dim sd As New SheetData()
                ws.Worksheet = New Worksheet(sd)
                sd.Append(RowOf(cols.ToArray()))
                For Each r As Object() In rows
                    sd.Append(RowOf(r))
                Next
                wb.Workbook.AppendChild(New Sheets()).Append(New DocumentFormat.OpenXml.Spreadsheet.Sheet With {.Id = wb.GetIdOfPart(ws), .SheetId = 1UI, .Name = t_table})
            End Using
            t_table = Nothing
        End Sub

        Private Shared Function RowOf(ByVal a() As Object) As Row
            Dim r As New Row()
            For Each v As Object In a
                If TypeOf v Is Decimal Then
                    r.Append(New Cell With {.DataType = CellValues.Number, .CellValue = New CellValue(CDec(v).ToString(CultureInfo.InvariantCulture))})
                Else
                    r.Append(New Cell With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New DocumentFormat.OpenXml.Spreadsheet.Text(Convert.ToString(v)))})
                End If
            Next
            Return r
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property Connection As OleDbConnection
        Public Property CommandText As String = ""
        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        Private Function Match(ByVal t_pattern As String) As Match
            Return Regex.Match(CommandText.Trim(), t_pattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function

        Public Function ExecuteScalar() As Object
            Dim m As Match = Match("^select\s+count\(\*\)\s+from\s+\[(.+)\]$")
            ' Only select count(*) from [t] runs; any other SQL throws NotSupportedException,
            ' where the real provider executes it.
            If Not m.Success Then Throw New NotSupportedException(CommandText)
            Return Connection.Sheet(m.Groups(1).Value).Count
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim m As Match = Match("^select\s+(top\s+(\d+)\s+)?\*\s+from\s+\[(.+)\]$")
            If Not m.Success Then Throw New NotSupportedException(CommandText)
            Dim l As List(Of Object()) = Connection.Sheet(m.Groups(3).Value)
            If m.Groups(2).Success Then l = l.Take(CInt(m.Groups(2).Value)).ToList()
            Return New OleDbDataReader(l, If(l.Count > 0, l(0).Length, 0))
        End Function

        ''' <summary>
        ''' CREATE TABLE [t] (...) takes the bracketed column names; INSERT INTO [t] (...) VALUES
        ''' (...) binds each ? to the next parameter, in order, and checks the values against the
        ''' column list and the table.
        ''' </summary>
        Public Function ExecuteNonQuery() As Integer
            Dim m As Match = Match("^create\s+table\s+\[(.+?)\]\s*\((.*)\)$")
            If m.Success Then
                Connection.t_table = m.Groups(1).Value
                Connection.cols = Regex.Matches(m.Groups(2).Value, "\[([^\]]+)\]").Cast(Of Match)().Select(Function(c) c.Groups(1).Value).ToList()
                Return 0
            End If
            m = Match("^insert\s+into\s+\[(.+?)\]\s*\((.*?)\)\s*values\s*\((.*)\)$")
            If Not m.Success Then Throw New NotSupportedException(CommandText)
            If Not String.Equals(m.Groups(1).Value, Connection.t_table, StringComparison.OrdinalIgnoreCase) Then Throw New InvalidOperationException("找不到表 '" & m.Groups(1).Value & "'")
            Dim a_cols As List(Of String) = Regex.Matches(m.Groups(2).Value, "\[([^\]]+)\]").Cast(Of Match)().Select(Function(c) c.Groups(1).Value).ToList()
            Dim a_vals() As String = m.Groups(3).Value.Split(","c)
            If a_vals.Length <> a_cols.Count Then Throw New InvalidOperationException("查询值的数目与目标字段中的数目不同 (" & a_vals.Length & " / " & a_cols.Count & ")")
            Dim r(Connection.cols.Count - 1) As Object
            Dim i_p As Integer = 0
            For i As Integer = 0 To a_cols.Count - 1
                Dim k As Integer = Connection.cols.IndexOf(a_cols(i))
                If k < 0 Then Throw New InvalidOperationException("字段 '" & a_cols(i) & "' 不在表中")
                Dim t_v As String = a_vals(i).Trim()
                If t_v = "?" Then
                    If i_p >= Parameters.values.Count Then Throw New InvalidOperationException("参数不足")
                    r(k) = Parameters.values(i_p)
                    i_p += 1
                Else
                    ' A literal that isn't ? must be a number here; a quoted text literal throws,
                    ' which the real provider accepts.
                    r(k) = Decimal.Parse(t_v, NumberStyles.Float, CultureInfo.InvariantCulture)
                End If
            Next
            If Connection.b_excel Then Connection.rows.Add(r)
            Return 1
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend values As New List(Of Object)

        Public Sub Clear()
            values.Clear()
        End Sub

        Public Sub AddWithValue(ByVal t_name As String, ByVal v As Object)
            values.Add(v)
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly l_rows As List(Of Object())
        Private i_row As Integer = -1
        Public ReadOnly Property FieldCount As Integer

        Friend Sub New(ByVal l As List(Of Object()), ByVal i_cols As Integer)
            l_rows = l
            FieldCount = i_cols
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return l_rows.Count > 0
            End Get
        End Property

        Public Function Read() As Boolean
            i_row += 1
            Return i_row < l_rows.Count
        End Function

        ''' <summary>
        ''' Only a column position is taken; the real reader also takes a column name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return l_rows(i_row)(i)
            End Get
        End Property

        Public Sub Close()
        End Sub
    End Class

End Namespace
