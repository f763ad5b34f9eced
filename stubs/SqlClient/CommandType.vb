' Stand-in for System.Data.CommandType of System.Data.dll, which the app does not reference: the
' code's CommandType.StoredProcedure finds this one.
Namespace System.Data
    Public Enum CommandType
        Text = 1
        StoredProcedure = 4
        TableDirect = 512
    End Enum
End Namespace
