Imports System.Data.Common
Imports System.Globalization
Imports System.IO

Namespace Global.AP7Fun.FitsDB

    ''' <summary>
    ''' The program's database connection (goFC). DBType picks the ADO.NET provider; only Postgres
    ''' (Npgsql) is installed here.
    ''' </summary>
    Public Class FitsConnection
        Implements IConnection

        ''' <summary>
        ''' Fixed at construction; QuotDate reads it to choose the date literal.
        ''' </summary>
        Public ReadOnly DBType As AP213.DBType
        ''' <summary>
        ''' Opened in the constructor and kept open for the life of the object, so every query on
        ''' this connection runs on the same open session.
        ''' </summary>
        Private moConn As DbConnection

        ''' <summary>
        ''' An unsupported DBType throws before Open is reached, so no connection object is left
        ''' half made.
        ''' </summary>
        Public Sub New(ByVal pDBType As AP213.DBType, ByVal psConnStr As String)
            DBType = pDBType
            Select Case pDBType
                Case AP213.DBType.Postgres
                    moConn = New Npgsql.NpgsqlConnection(psConnStr)
                Case Else
                    Throw New NotSupportedException("DBType " & pDBType.ToString())
            End Select
            moConn.Open()
        End Sub

        ''' <summary>
        ''' Bridges the interface call to the public Execute, so callers through IConnection get the
        ''' same FitsRS as IRecordSetBase.
        ''' </summary>
        Private Function IConnection_Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As IRecordSetBase Implements IConnection.Execute
            Return Execute(psSQL, piRecAffected)
        End Function

        ''' <summary>
        ''' Runs psSQL and returns its rows; piRecAffected gets the rows read, or the rows changed
        ''' by an INSERT, UPDATE or DELETE.
        ''' </summary>
        Public Function Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As FitsRS
            ' Just OpenRS with no values, so psSQL must not contain @p placeholders.
            Return OpenRS(psSQL, piRecAffected)
        End Function

        ''' <summary>
        ''' Execute with values: @p0, @p1 … in psSQL take pvValues in order.
        ''' </summary>
        Public Function OpenRS(ByVal psSQL As String, ByRef piRecAffected As Integer, ByVal ParamArray pvValues() As Object) As FitsRS
            ' The reader is drained into a FitsRS before both Using blocks dispose it, so the
            ' returned rows stay readable after the command and reader are gone.
            Using loCmd As DbCommand = moConn.CreateCommand()
                loCmd.CommandText = psSQL
                ' Parameter i is named "p" & i to match @p0, @p1 … in psSQL, so the order of
                ' pvValues must follow the numbering in the text.
                For i As Integer = 0 To pvValues.Length - 1
                    Dim loParam As DbParameter = loCmd.CreateParameter()
                    loParam.ParameterName = "p" & i
                    ' A Nothing value is sent as DBNull, so the database sees SQL NULL.
                    loParam.Value = If(pvValues(i), DBNull.Value)
                    loCmd.Parameters.Add(loParam)
                Next
                Using loReader As DbDataReader = loCmd.ExecuteReader()
                    Dim loRs As New FitsRS(loReader)
                    ' A row-returning statement reports its row count, e.g. a SELECT of 5 rows
                    ' gives 5; a statement with no result columns reports RecordsAffected, e.g. an
                    ' UPDATE touching 3 rows gives 3.
                    piRecAffected = If(loReader.FieldCount > 0, loRs.RecordCount, loReader.RecordsAffected)
                    Return loRs
                End Using
            End Using
        End Function

        ''' <summary>The date literal of this DBType.</summary>
        Public Function QuotDate(ByVal pvDate As Object) As String
            ' Access takes #…# date literals; any other DBType gets a quoted text date, both in
            ' yyyy-MM-dd regardless of gCalendar.
            If DBType = AP213.DBType.Access Then Return "#" & Format(CDate(pvDate), "yyyy-MM-dd") & "#"
            Return "'" & Format(CDate(pvDate), "yyyy-MM-dd") & "'"
        End Function

        ''' <summary>Reads a parameter of the parameter table XXParam; False when it is missing.</summary>
        Public Function GetParamValue(ByVal psParamID As String, ByRef pvValue As String) As Boolean
            ' Only the first matching row is read, so duplicate ParamIDs give whichever row the
            ' database returns first.
            Dim loRs As FitsRS = OpenRS("SELECT ParamValue FROM XXParam WHERE ParamID = @p0", 0, psParamID)
            If loRs.EOF Then Return False
            ' A NULL ParamValue reads as "" through FitsRS and still counts as found.
            pvValue = loRs(0)
            Return True
        End Function

        Public Function Param(ByVal psParamID As String, Optional ByVal pvDefault As String = "") As String
            Dim lvValue As String = ""
            ' The default is used only when the row is missing; a present but empty value returns
            ' "".
            If GetParamValue(psParamID, lvValue) Then Return lvValue
            Return pvDefault
        End Function
    End Class

    ''' <summary>
    ''' The rows of one query, read whole; every field reads back as text.
    ''' </summary>
    Public Class FitsRS
        Implements IRecordSetBase

        ''' <summary>
        ''' Field names and .NET types, sized once from the reader and kept even after Close.
        ''' </summary>
        Private msNames() As String
        Private moTypes() As Type
        Private moRows As New List(Of Object())
        ''' <summary>
        ''' Starts at 0, so a fresh recordset already stands on its first row and callers read it
        ''' without MoveFirst. Valid rows are 0 to Count - 1; -1 and Count both mean EOF.
        ''' </summary>
        Private miPos As Integer

        Public Sub New(ByVal poReader As DbDataReader)
            ReDim msNames(poReader.FieldCount - 1)
            ReDim moTypes(poReader.FieldCount - 1)
            For i As Integer = 0 To poReader.FieldCount - 1
                msNames(i) = poReader.GetName(i)
                moTypes(i) = poReader.GetFieldType(i)
            Next
            ' A statement with no result columns has FieldCount 0, so Read is never called and the
            ' name arrays are left empty.
            Do While poReader.FieldCount > 0 AndAlso poReader.Read()
                Dim loValues(poReader.FieldCount - 1) As Object
                poReader.GetValues(loValues)
                moRows.Add(loValues)
            Loop
        End Sub

        Public ReadOnly Property RecordCount As Integer
            Get
                Return moRows.Count
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean Implements IRecordSetBase.EOF
            Get
                ' Either edge counts, so EOF holds both before the first row and after the last,
                ' and always on an empty result.
                Return miPos < 0 OrElse miPos >= moRows.Count
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IRecordSetBase.MoveNext
            ' The position stops at Count, so extra calls past the end stay at EOF; with 2 rows
            ' the moves go 0, 1, then 2 and stay there.
            If miPos < moRows.Count Then miPos += 1
            Return Not EOF
        End Function

        Public Function MovePrevious() As Boolean Implements IRecordSetBase.MovePrevious
            ' The position stops at -1, from which MoveNext returns to row 0.
            If miPos >= 0 Then miPos -= 1
            Return Not EOF
        End Function

        Public Function MoveFirst() As Boolean Implements IRecordSetBase.MoveFirst
            ' On an empty result this still leaves EOF True, so the return tells the caller
            ' whether a row exists.
            miPos = 0
            Return Not EOF
        End Function

        Public Function MoveLast() As Boolean Implements IRecordSetBase.MoveLast
            ' With no rows this sets -1, which EOF treats as no current row.
            miPos = moRows.Count - 1
            Return Not EOF
        End Function

        Public ReadOnly Property FieldCount As Integer Implements IRecordSetBase.FieldCount
            Get
                Return msNames.Length
            End Get
        End Property

        ''' <summary>
        ''' A field of the current row as text: NULL as "", numbers in invariant form, dates in
        ''' gCalendar form.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As String Implements IRecordSetBase.Item
            Get
                ' Reading at EOF throws rather than returning "", so callers must check EOF first;
                ' an index outside the fields throws from the array.
                If EOF Then Throw New InvalidOperationException("EOF: no current record")
                Return ToText(moRows(miPos)(Index))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal FieldName As String) As String Implements IRecordSetBase.Item
            Get
                ' Uses the case-insensitive lookup, so "countitem" finds "Countitem"; with
                ' duplicate column names the first one wins.
                Dim liIndex As Integer = IndexOf(FieldName)
                If liIndex < 0 Then Throw New ArgumentException("Field not found: " & FieldName)
                Return Item(liIndex)
            End Get
        End Property

        Public ReadOnly Property DataType(ByVal Index As Integer) As FitsDataType Implements IRecordSetBase.DataType
            Get
                ' Byte, Int16/32/64, Decimal, Double and Single map to Numeric; types such as
                ' Boolean, unsigned integers or byte arrays fall to Unknown.
                Select Case Type.GetTypeCode(moTypes(Index))
                    Case TypeCode.String, TypeCode.Char
                        Return FitsDataType.Text
                    Case TypeCode.DateTime
                        Return FitsDataType.DateTime
                    Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Decimal, TypeCode.Double, TypeCode.Single
                        Return FitsDataType.Numeric
                    Case Else
                        Return FitsDataType.Unknown
                End Select
            End Get
        End Property

        ''' <summary>The position of a field, its name matched without regard to case; -1 if none.</summary>
        Public ReadOnly Property IndexOf(ByVal psFieldName As String) As Integer Implements IRecordSetBase.IndexOf
            Get
                For i As Integer = 0 To msNames.Length - 1
                    If String.Equals(msNames(i), psFieldName, StringComparison.OrdinalIgnoreCase) Then Return i
                Next
                Return -1
            End Get
        End Property

        ''' <summary>True when the query gave no rows.</summary>
        Public ReadOnly Property IsNull As Boolean Implements IRecordSetBase.IsNull
            Get
                ' Depends only on the row count, not on the current position, unlike EOF.
                Return moRows.Count = 0
            End Get
        End Property

        Public Function WriteToFile(ByVal psFileName As String,
                                    Optional ByVal psTableName As String = "",
                                    Optional ByVal pbAppend As Boolean = False,
                                    Optional ByVal pbQuot As Boolean = True,
                                    Optional psSeparator As String = ",") As Boolean Implements IRecordSetBase.WriteToFile
            ' UTF-8 without a byte-order mark unless a caller picks an encoding through the other
            ' overload.
            Return WriteToFile(psFileName, New System.Text.UTF8Encoding(False), psTableName, pbAppend, pbQuot, psSeparator)
        End Function

        ''' <summary>
        ''' Writes every row, one line each; a table name heads the file with the field names.
        ''' </summary>
        Public Function WriteToFile(ByVal psFileName As String, ByVal pEncoding As System.Text.Encoding,
                                    Optional ByVal psTableName As String = "",
                                    Optional ByVal pbAppend As Boolean = False,
                                    Optional ByVal pbQuot As Boolean = True,
                                    Optional psSeparator As String = ",") As Boolean Implements IRecordSetBase.WriteToFile
            Try
                Using loWriter As New StreamWriter(psFileName, pbAppend, pEncoding)
                    ' A non-empty psTableName adds a header of field names; the table name itself
                    ' is not written. With pbAppend each call adds another header.
                    If psTableName <> "" Then loWriter.WriteLine(JoinLine(msNames, pbQuot, psSeparator))
                    For Each loRow As Object() In moRows
                        ' Each field goes through ToText, so the file holds the same text that
                        ' Item returns.
                        loWriter.WriteLine(JoinLine(Array.ConvertAll(loRow, AddressOf ToText), pbQuot, psSeparator))
                    Next
                End Using
                Return True
            Catch
                ' Any failure to open or write the file is reported only as False.
                Return False
            End Try
        End Function

        ''' <summary>The current row as one line.</summary>
        Public Function WriteToLine(Optional ByVal pbQuot As Boolean = True, Optional psSeparator As String = ",") As String Implements IRecordSetBase.WriteToLine
            If EOF Then Return ""
            ' Always the current row, so a loop calling MoveNext between calls gives one line per
            ' row.
            Return JoinLine(Array.ConvertAll(moRows(miPos), AddressOf ToText), pbQuot, psSeparator)
        End Function

        Public Function WriteToCSV(ByVal psFileName As String, Optional ByVal psTableName As String = "", Optional ByVal pbAppend As Boolean = False) As Boolean Implements IRecordSetBase.WriteToCSV
            ' Fixed to quoted, comma-separated output with UTF-8.
            Return WriteToFile(psFileName, psTableName, pbAppend, True, ",")
        End Function

        Public Sub Close()
            ' After this EOF is True because there are no rows, while FieldCount keeps the old
            ' field names.
            moRows.Clear()
            miPos = 0
        End Sub

        Private Shared Function JoinLine(ByVal psValues() As String, ByVal pbQuot As Boolean, ByVal psSeparator As String) As String
            ' Each value is wrapped in double quotes with inner quotes doubled, e.g. ab"c becomes
            ' "ab""c". Without pbQuot values are joined as they are.
            If pbQuot Then psValues = Array.ConvertAll(psValues, Function(s) """" & s.Replace("""", """""") & """")
            Return String.Join(psSeparator, psValues)
        End Function

        Private Shared Function ToText(ByVal pvValue As Object) As String
            If pvValue Is Nothing OrElse IsDBNull(pvValue) Then Return ""
            If TypeOf pvValue Is Date Then
                Dim ldValue As Date = CDate(pvValue)
                ' A value at exactly midnight prints only in gCalendar form; any other time adds "
                ' HH:mm:ss". gCalendar is read at each call, so a change to it affects later
                ' reads.
                If ldValue.TimeOfDay.Ticks = 0 Then Return Format(ldValue, gCalendar)
                Return Format(ldValue, gCalendar & " HH:mm:ss")
            End If
            ' Invariant culture keeps a dot decimal point and no grouping, e.g. 1234.5 reads as
            ' "1234.5", which ValFS parses back.
            Return Convert.ToString(pvValue, CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>
    ''' Set by the startup code before any helper here is used; QuotDate and GetCodeDscp without
    ''' poConn both reach through it.
    ''' </summary>
    Public Module FitsDBFunc
        ''' <summary>The program's one database connection, opened at the start.</summary>
        Public goFC As FitsConnection

        ''' <summary>A string literal with embedded quotes doubled; pbEmptyNull gives NULL for "".</summary>
        Public Function QuotStr(ByVal pvValue As Object, Optional ByVal pbEmptyNull As Boolean = False) As String
            ' Nothing and DBNull-free text both go through string concatenation, so Nothing
            ' becomes "" here.
            Dim lsValue As String = "" & pvValue
            If pbEmptyNull And lsValue = "" Then Return "NULL"
            ' Embedded single quotes are doubled, e.g. it's becomes 'it''s'; "" gives '' unless
            ' pbEmptyNull asks for NULL.
            Return "'" & lsValue.Replace("'", "''") & "'"
        End Function

        Public Function QuotDate(ByVal pvDate As Object) As String
            ' Follows goFC's DBType, so goFC must already be open.
            Return goFC.QuotDate(pvDate)
        End Function

        ''' <summary>
        ''' The description of a code in the code table xxCode; False when it is missing.
        ''' poConn, when given, is asked instead of goFC.
        ''' </summary>
        Public Function GetCodeDscp(ByVal psCodeType As String, ByVal psCode As String, ByRef pvDscp As String,
                                    Optional ByVal psDefault As String = "", Optional ByVal poConn As FitsConnection = Nothing) As Boolean
            ' poConn lets a caller query another database with the same code table; Nothing falls
            ' back to goFC.
            Dim loRs As FitsRS = If(poConn, goFC).OpenRS("SELECT CodeDscp FROM xxCode WHERE CodeType = @p0 AND Code = @p1", 0, psCodeType, psCode)
            If loRs.EOF Then
                ' On a miss the caller still gets psDefault in pvDscp, so it can use the value
                ' without checking the result.
                pvDscp = psDefault
                Return False
            End If
            ' A NULL CodeDscp comes back as "" and still returns True.
            pvDscp = loRs(0)
            Return True
        End Function
    End Module

End Namespace
