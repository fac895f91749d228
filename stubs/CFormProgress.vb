' Stand-in for the progress window of the maker's PracCest library, which is not to be had.
Namespace PracCest
    ''' <summary>
    ''' A small window: the text, a bar over the steps (where there are two bars) and a bar over the
    ''' units of the current step.
    ''' </summary>
    Public Class CFormProgress
        Inherits Form
        Private lblText As New Label
        Private pbKroky As New ProgressBar
        Private lblAkce As New Label
        Private pbAkce As New ProgressBar

        Public Sub New(ByVal fn_pruhy As Integer, ByVal fn_kroky As Integer, ByVal fs_text As String)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ControlBox = False
            ShowInTaskbar = False
            ClientSize = New Size(400, 110)
            lblText.SetBounds(10, 8, 380, 20)
            lblText.Text = fs_text
            pbKroky.SetBounds(10, 32, 380, 18)
            pbKroky.Maximum = fn_kroky
            pbKroky.Visible = (fn_pruhy > 1)
            lblAkce.SetBounds(10, 56, 380, 20)
            pbAkce.SetBounds(10, 80, 380, 18)
            Controls.AddRange(New Control() {lblText, pbKroky, lblAkce, pbAkce})
        End Sub

        ''' <summary>A step of fn_pocet units begins.</summary>
        Public Sub ZacatekAkce(ByVal fn_pocet As Integer, ByVal fs_text As String)
            lblAkce.Text = fs_text
            pbAkce.Value = 0
            pbAkce.Maximum = Math.Max(fn_pocet, 1)
            Refresh()
        End Sub

        Public Sub PrubehAkce()
            If pbAkce.Value < pbAkce.Maximum Then pbAkce.Value += 1
        End Sub

        Public Sub KonecAkce()
            pbAkce.Value = pbAkce.Maximum
            If pbKroky.Value < pbKroky.Maximum Then pbKroky.Value += 1
            Refresh()
        End Sub
    End Class
End Namespace
