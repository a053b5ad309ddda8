''' <summary>
''' Wrappers around OracleDataReader. CRead turns a failing Read into a message box, a log line and
''' False, so a read loop just ends. The getters map DBNull to sentinels: -1 for numbers and
''' "(null)" for strings, the same values PlanNode.Complete tests for.
''' </summary>
Module OraUtil

    Public Function CRead(ByRef r As OracleClient.OracleDataReader) As Boolean
        Try
            Return r.Read()
        Catch ex As Exception
            MessageBox.Show("Error executing query:" + Chr(13) + ex.Message, "Error")
            GlobItems.WriteLog("Error executing CRead function for query.")
            Return False
        End Try
    End Function

    Public Function CGetInt32(ByVal reader As OracleClient.OracleDataReader, ByVal field As Integer) As Integer
        ' A stored -1 cannot be told apart from NULL.
        If reader.IsDBNull(field) Then
            Return -1
        End If
        Return reader.GetInt32(field)
    End Function

    Public Function CGetInt64(ByVal reader As OracleClient.OracleDataReader, ByVal field As Integer) As Long
        If reader.IsDBNull(field) Then
            Return -1
        End If
        Return reader.GetInt64(field)
    End Function

    Public Function CGetString(ByVal reader As OracleClient.OracleDataReader, ByVal field As Integer) As String
        If reader.IsDBNull(field) Then
            Return "(null)"
        End If
        Return reader.GetString(field)
    End Function

End Module
