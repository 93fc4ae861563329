' Edits the authentication entries of the shared fWXP._settings: loading fills the form from them,
' OK writes them back as strings, and Cancel closes without saving.
Imports System
Imports System.Windows.Forms

Public Class fAuth
    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

    Private Sub fAuth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Any casing of "true" ticks the box; a missing key is caught and reported, leaving
            ' the later fields empty.
            If fWXP._settings("doAuth").ToString.ToLower = "true" Then
                Me.cbAuth.Checked = True
            Else
                Me.cbAuth.Checked = False
            End If
            Me.tbUsername.Text = fWXP._settings("authUsername").ToString
            Me.tbPassword.Text = fWXP._settings("authPassword").ToString
        Catch ex As Exception
            MessageBox.Show("Error in Settings.XML : " & ex.Message)
        End Try
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' Boolean.ToString gives "True" or "False", which the lowercase comparison on load reads
        ' back correctly.
        fWXP._settings("doAuth") = Me.cbAuth.Checked.ToString
        fWXP._settings("authUsername") = Me.tbUsername.Text
        fWXP._settings("authPassword") = Me.tbPassword.Text
        Me.Close()
    End Sub
End Class
