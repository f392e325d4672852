Namespace POSMySQL.POSControl
    Public Class CDBUtil

        Public Function EstablishConnection() As MySqlConnection
            Dim objCnn As New MySqlConnection(Configuration.ConfigurationManager.ConnectionStrings("POS").ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function

        ' Runs a query with its values as @p0, @p1, ... and makes an item of each row:
        ' each column fills the public field of the same name, where T has one (a NULL string as "").
        Public Function Query(Of T As New)(ByVal sqlStatement As String, ByVal objCnn As MySqlConnection, ByVal ParamArray values() As Object) As List(Of T)
            Dim cmd As New MySqlCommand(sqlStatement, objCnn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim items As New List(Of T)
            Using reader As MySqlDataReader = cmd.ExecuteReader()
                While reader.Read()
                    Dim item As New T
                    For i As Integer = 0 To reader.FieldCount - 1
                        Dim field As Reflection.FieldInfo = GetType(T).GetField(reader.GetName(i))
                        If field IsNot Nothing AndAlso (Not reader.IsDBNull(i) OrElse field.FieldType Is GetType(String)) Then
                            field.SetValue(item, Convert.ChangeType(reader.GetValue(i), field.FieldType))
                        End If
                    Next
                    items.Add(item)
                End While
            End Using
            Return items
        End Function

        ' Query for one row: fills item with the first and returns True, else returns False with a resultText.
        Public Function QueryRow(Of T As New)(ByVal sqlStatement As String, ByVal objCnn As MySqlConnection, ByRef item As T, ByRef resultText As String, ByVal ParamArray values() As Object) As Boolean
            Dim items As List(Of T) = Query(Of T)(sqlStatement, objCnn, values)
            If items.Count = 0 Then
                resultText = "Not found: " & GetType(T).Name
                Return False
            End If
            item = items(0)
            Return True
        End Function
    End Class
End Namespace
