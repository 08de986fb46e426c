' Stand-in for the maker's clsTAXMF library (not to be had here): the tax master (TAXMF)
' class, with only the members that the program uses. See README.md.
Imports System.Data.Common

Namespace clsTAXMF

    Public Class mclsTAXMF

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mintZDATE As Integer
            Public mdecRITU1 As Decimal
            Public mdecRITU2 As Decimal
        End Structure

        Public mudtTAXMF() As Data
        Private ReadOnly mcnn As DbConnection

        Public Sub New(ByVal cnn As DbConnection)
            mcnn = cnn
        End Sub

        ''' <summary>Reads the TAXMF row of mudtTAXMF(0)'s company and code into it.</summary>
        Public Function fnc税_get() As Boolean
            Using cmd As DbCommand = mcnn.CreateCommand()
                cmd.CommandText = "select coalesce(ZDATE, 0), coalesce(RITU1, 0), coalesce(RITU2, 0) from TAXMF where KAISYA = @KAISYA and CD = @CD"
                Dim prmKAISYA As DbParameter = cmd.CreateParameter()
                prmKAISYA.ParameterName = "KAISYA"
                prmKAISYA.Value = mudtTAXMF(0).mintKAISYA
                cmd.Parameters.Add(prmKAISYA)
                Dim prmCD As DbParameter = cmd.CreateParameter()
                prmCD.ParameterName = "CD"
                prmCD.Value = mudtTAXMF(0).mintCD
                cmd.Parameters.Add(prmCD)
                Using reader As DbDataReader = cmd.ExecuteReader()
                    If Not reader.Read() Then Return False
                    mudtTAXMF(0).mintZDATE = CInt(reader(0))
                    mudtTAXMF(0).mdecRITU1 = CDec(reader(1))
                    mudtTAXMF(0).mdecRITU2 = CDec(reader(2))
                End Using
            End Using
            Return True
        End Function
    End Class
End Namespace
