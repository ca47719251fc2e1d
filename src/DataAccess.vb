Namespace Global.DataAccess
    ''' <summary>The data layer: each call opens the connection, runs its SQL and closes it.</summary>
    Public Class DataOperation
        Private ReadOnly mConnectionString As String

        Public Sub New(ByVal sConnectionString As String)
            mConnectionString = sConnectionString
        End Sub

        Public Function Table(ByVal sSQL As String) As DataTable
            Dim myTable As New DataTable
            Using myAdapter As New SqlClient.SqlDataAdapter(sSQL, mConnectionString)
                myAdapter.Fill(myTable)
            End Using
            Return myTable
        End Function

        ''' <summary>The first row, or Nothing when there is none.</summary>
        Public Function Row(ByVal sSQL As String) As DataRow
            Dim myTable As DataTable = Table(sSQL)
            If myTable.Rows.Count = 0 Then Return Nothing
            Return myTable.Rows(0)
        End Function

        Public Sub Excecute(ByVal sSQL As String)
            Using myConnection As New SqlClient.SqlConnection(mConnectionString), myCommand As New SqlClient.SqlCommand(sSQL, myConnection)
                myConnection.Open()
                myCommand.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>True when the query returns a row.</summary>
        Public Function KiemTraDuLieu(ByVal sSQL As String) As Boolean
            Return Row(sSQL) IsNot Nothing
        End Function
    End Class
End Namespace
