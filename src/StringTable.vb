' Stand-in for the program's own hidden-string table. The table's data is not in the source, so
' this module decodes nothing and holds no text: every call throws an exception that names the id.
Friend Module StringTable

    Friend Function GetString(id As Integer) As String
        Throw New InvalidOperationException("StringTable: hidden string " & id & " is not available")
    End Function

    Friend Function Decode(id As Integer) As String
        Return GetString(id)
    End Function

End Module
