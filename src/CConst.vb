''' <summary>
''' Shared enumerations for form modes, field value kinds and database engines.
''' </summary>
Public Enum FormMode
    AddNew
    Update
    Delete
    Browse
    Print
    Init
End Enum

Public Enum FitsDataType
    Text
    Numeric
    DateTime
    Unknown
End Enum

Public Enum DBType
    MSSQL = 1
    Access
    Postgres
    SQLite
    Oracle
    Unknow = 0
End Enum
