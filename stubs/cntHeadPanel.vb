' Stand-in for the maker's cntHaedPanel library (not to be had here): the head panel of the
' program's main window, with only the members that the program uses. See README.md.
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>0 title, 1 program ID, 2 version, 3 to 8 caption and value pairs.</summary>
        Public mcntHP_NAME(8) As String
        Private mlblName(8) As Label

        Public Sub mcntHP_Init()
            Me.Controls.Clear()
            For intIdx As Integer = 0 To 8
                mcntHP_NAME(intIdx) = ""
                mlblName(intIdx) = New Label With {.Name = "lblHP" & intIdx, .AutoSize = True}
                If intIdx = 0 Then
                    mlblName(intIdx).Font = New Font(Me.Font.FontFamily, 18.0!, FontStyle.Bold)
                    mlblName(intIdx).Location = New Point(10, 10)
                ElseIf intIdx <= 2 Then
                    mlblName(intIdx).Location = New Point(Me.Width - 260 + (intIdx - 1) * 120, 10)
                Else
                    mlblName(intIdx).Location = New Point(10 + (intIdx - 3) * 110, 60)
                End If
                Me.Controls.Add(mlblName(intIdx))
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For intIdx As Integer = 0 To 8
                If mlblName(intIdx) IsNot Nothing Then mlblName(intIdx).Text = mcntHP_NAME(intIdx)
            Next
        End Sub
    End Class
End Namespace
