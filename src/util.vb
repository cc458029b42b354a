''' <summary>
''' Turns the licence store to and from text, and writes its messages into the log.
''' </summary>
Public Class util
    Public Shared Sub SerializeObject(ByVal obj As Object, ByRef result As String)
        Using ms As New MemoryStream
            Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            bf.Serialize(ms, obj)
            result = Convert.ToBase64String(ms.ToArray)
        End Using
    End Sub

    Public Shared Sub DeSerializeObject(Of T)(ByVal data As String, ByRef result As T)
        Using ms As New MemoryStream(Convert.FromBase64String(data))
            Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            result = bf.Deserialize(ms)
        End Using
    End Sub

    Public Shared Sub WriteMon(ByVal msg_type As String, ByVal msg As String)
        WriteLog(msg_type & ": " & msg)
    End Sub
End Class
