''' <summary>
''' Shared database helpers that the forms call, qualified or not, on CONNECTION.
''' </summary>
Module ClassFunction

    ''' <summary>
    ''' Returns the first column of the first row as text, or Nothing when the query returns no
    ''' row.
    ''' </summary>
    Public Function Tablodanbak(ByVal sql As String) As String
        Using Baglanti As New SqlClient.SqlConnection(CONNECTION)
            Baglanti.Open()
            Using Komut As New SqlClient.SqlCommand(sql, Baglanti)
                Using Oku As SqlClient.SqlDataReader = Komut.ExecuteReader
                    If Oku.Read Then Return Oku(0).ToString
                End Using
            End Using
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs an insert, delete, update or any other statement; its errors reach the caller.
    ''' </summary>
    Public Sub TablodaInsertDeleteUpdate(ByVal sql As String)
        Using Baglanti As New SqlClient.SqlConnection(CONNECTION)
            Baglanti.Open()
            Using Komut As New SqlClient.SqlCommand(sql, Baglanti)
                Komut.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Module
