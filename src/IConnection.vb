' Contract for running an SQL statement and receiving its record set.
Imports System.Data.Common

Public Interface IConnection
    Function Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As IRecordSetBase
End Interface
