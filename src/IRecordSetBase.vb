''' <summary>
''' Cursor-style contract over query results. Callers step through rows with the Move methods and
''' check EOF, read fields as text by position or by name, and can write rows out as one delimited
''' line or to a file.
''' </summary>
Public Interface IRecordSetBase
    ReadOnly Property EOF As Boolean
    Overloads Function MoveNext() As Boolean
    Overloads Function MovePrevious() As Boolean
    Overloads Function MoveLast() As Boolean
    Overloads Function MoveFirst() As Boolean
    ReadOnly Property FieldCount As Integer
    ReadOnly Property Item(ByVal Index As Integer) As String
    ''' <summary>
    ''' This overloads the Integer form, so a String argument reads by field name and a numeric
    ''' argument reads by position.
    ''' </summary>
    ReadOnly Property Item(ByVal FieldName As String) As String
    ReadOnly Property DataType(ByVal Index As Integer) As FitsDataType
    ReadOnly Property IndexOf(ByVal psFieldName As String) As Integer
    ReadOnly Property IsNull As Boolean

    Overloads Function WriteToFile(ByVal psFileName As String,
                                    Optional ByVal psTableName As String = "",
                                    Optional ByVal pbAppend As Boolean = False,
                                    Optional ByVal pbQuot As Boolean = True,
                                    Optional psSeparator As String = ",") As Boolean
    ''' <summary>
    ''' It takes the same options as the overload above, plus an explicit text encoding that comes
    ''' before the optional parameters.
    ''' </summary>
    Overloads Function WriteToFile(ByVal psFileName As String, ByVal pEncoding As System.Text.Encoding,
                                    Optional ByVal psTableName As String = "",
                                    Optional ByVal pbAppend As Boolean = False,
                                    Optional ByVal pbQuot As Boolean = True,
                                    Optional psSeparator As String = ",") As Boolean
    Overloads Function WriteToLine(Optional ByVal pbQuot As Boolean = True, Optional psSeparator As String = ",") As String
    ''' <summary>
    ''' Unlike the WriteToFile overloads, it offers no quoting or separator options.
    ''' </summary>
    Overloads Function WriteToCSV(ByVal psFileName As String, Optional ByVal psTableName As String = "", Optional ByVal pbAppend As Boolean = False) As Boolean
End Interface
