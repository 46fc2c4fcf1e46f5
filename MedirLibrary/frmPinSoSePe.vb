' Prompt for a numeric entry in txt_PinBpx: each button stores "OK" or "UNDO" in Tag and hides the
' form, so the caller reads the choice from Tag afterwards, and on display the form forces itself
' on top with the caret in the box.
Option Compare Text

Public Class frmPinSoSePe

#Region "events"

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        ' Hiding rather than closing keeps the instance alive, so Tag stays readable by whoever
        ' showed the form.
        Me.Tag = "OK"
        Me.Hide()

    End Sub

    Private Sub cmdUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndo.Click

        Me.Tag = "UNDO"
        Me.Hide()

    End Sub

    Private Sub txt_PinBpx_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Char.IsNumber also accepts non-ASCII numeric characters, not only 0-9; backspace is let
        ' through so the entry can still be edited.
        If Char.IsNumber(e.KeyChar) Then
            e.Handled = False
        ElseIf (e.KeyChar = ControlChars.Back) Then
            e.Handled = False
        Else
            MsgBox("Inserire solo caratteri numerici", MsgBoxStyle.Information)
            e.Handled = True
        End If
    End Sub

    Private Sub txt_PinBpx_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs)

    End Sub

    Private Sub frmPinSoSePe_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub frmPinSoSePe_Shown(sender As [Object], e As EventArgs) Handles Me.Shown
        Me.TopMost = True
        Me.BringToFront()
        Me.txt_PinBpx.Focus()
    End Sub

    Private Sub txt_PinBpx_MaskInputRejected_1(sender As Object, e As MaskInputRejectedEventArgs) Handles txt_PinBpx.MaskInputRejected

    End Sub
#End Region

End Class
