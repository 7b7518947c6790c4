' Stand-in for the suite's function-key panel (cntFkeyPanel): a message line, a progress bar
' and the key buttons F1-F12 (1-12) over Shift+F1-F12 (13-24).
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        ''' <summary>(0) the progress maximum, (1) the progress value.</summary>
        Public mcntFPintPbar(1) As Integer
        Public mcntFPstrMsg As String = ""

        Public Event FkeyClick(ByVal intKey As Integer)

        Public ReadOnly lblMsg As New Label
        Public ReadOnly pbar As New ProgressBar
        Public ReadOnly btnKey(24) As Button

        Public Sub New()
            Me.Size = New Size(980, 110)
            lblMsg.SetBounds(4, 2, 700, 22)
            lblMsg.ForeColor = Color.Blue
            pbar.SetBounds(710, 2, 260, 20)
            Controls.Add(lblMsg)
            Controls.Add(pbar)
            For i As Integer = 1 To 24
                Dim intKey As Integer = i
                btnKey(i) = New Button
                btnKey(i).SetBounds(4 + ((i - 1) Mod 12) * 80, If(i <= 12, 28, 68), 76, 38)
                btnKey(i).CausesValidation = False
                btnKey(i).Visible = False
                AddHandler btnKey(i).Click, Sub() RaiseEvent FkeyClick(intKey)
                Controls.Add(btnKey(i))
            Next
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
        End Sub

        ''' <summary>1 shows the keys, 5 the message, 6 the progress.</summary>
        Public Sub cntsubFP_Disp(ByVal intType As Integer)
            Select Case intType
                Case 1
                    For i As Integer = 1 To 24
                        btnKey(i).Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
                        btnKey(i).BackColor = mcntFPcolBColor(i)
                        btnKey(i).ForeColor = mcntFPcolFColor(i)
                        btnKey(i).Visible = mcntFPstrB_NAME(i) <> ""
                        btnKey(i).Enabled = mcntFPintF_FUNC(i)
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                    lblMsg.Refresh()
                Case 6
                    pbar.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    pbar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), pbar.Maximum))
                    pbar.Refresh()
            End Select
        End Sub
    End Class

End Namespace

Namespace NnsTextBox

    ''' <summary>Stand-in for the suite's input box: a text box with its allowed range and message.</summary>
    Public Class NnsTextBox
        Inherits TextBox

        Public NnsMinValue As Decimal
        Public NnsMaxValue As Decimal
        Public NnsMsg As String = ""

        ''' <summary>True when the text is a number within NnsMinValue..NnsMaxValue.</summary>
        Public Function NnsCheck() As Boolean
            Dim decValue As Decimal
            Return Decimal.TryParse(Text, decValue) AndAlso decValue >= NnsMinValue AndAlso decValue <= NnsMaxValue
        End Function
    End Class

End Namespace
