' Stand-in for the maker's product master (SYOHN) class of gobjSYOHN (not to be had here),
' with only the members that the program uses. See README.md.
Imports System.Data.Common

Namespace clsSYOHN

    Public Class mclsSYOHN
        Public mDBTable As DataTable
        Private ReadOnly mcnn As DbConnection

        Public Sub New(ByVal cnn As DbConnection)
            mcnn = cnn
        End Sub

        ''' <summary>Runs the query into mDBTable; False when it fails.</summary>
        Public Function fncSQL_DataTable_EXEC(ByVal strSQL As String) As Boolean
            mDBTable = New DataTable
            Try
                Using cmd As DbCommand = mcnn.CreateCommand()
                    cmd.CommandText = strSQL
                    Using reader As DbDataReader = cmd.ExecuteReader()
                        mDBTable.Load(reader)
                    End Using
                End Using
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
    End Class
End Namespace
