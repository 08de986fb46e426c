' Stand-in for the maker's NnsTextBox library (not to be had here): the input box of the
' program's forms, with only the members that the program uses. See README.md.
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            NumberOnly
        End Enum

        Public Enum USE_MODE
            FourArithmeticOperations
        End Enum

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMode As USE_MODE
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        'Enterで次の項目へ
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus AndAlso Me.Parent IsNot Nothing Then
                e.SuppressKeyPress = True
                Me.FindForm().SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        '数字のみ
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If NnsCharMode = CHAR_MODE.NumberOnly AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then Me.SelectAll()
        End Sub

        '範囲チェック
        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            Dim decValue As Decimal
            If NnsExitCheck AndAlso Me.Text <> "" AndAlso
               (Not Decimal.TryParse(Me.Text, decValue) OrElse decValue < NnsMinValue OrElse decValue > NnsMaxValue) Then
                MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Text = NnsDefault
            End If
            MyBase.OnLeave(e)
        End Sub
    End Class
End Namespace
