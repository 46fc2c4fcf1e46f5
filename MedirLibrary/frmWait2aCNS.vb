' Confirmation form that reports the user's choice through Tag ("OK" or "UNDO") and hides itself
' instead of closing; when shown it raises itself above other windows.
Option Compare Text

Public Class frmWait2aCNS

#Region "events"

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        Me.Tag = "OK"
        Me.Hide()

    End Sub

    Private Sub cmdUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndo.Click

        Me.Tag = "UNDO"
        Me.Hide()

    End Sub
    Private Sub frmWait2aCNS_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub frmWait2aCNS_Shown(sender As [Object], e As EventArgs) Handles Me.Shown
        ' TopMost keeps the form above other windows even after it loses focus.
        Me.TopMost = True
        Me.BringToFront()
    End Sub

#End Region


End Class
