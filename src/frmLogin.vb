' Login dialog that reports its outcome through PwdPass. The flag is True only when PwdIsRight
' accepts the typed password, and False after Exit, closing, or the third wrong attempt; in each
' case the form hides.
Imports DevComponents.DotNetBar

Public Class frmLogin
    Private Sub frmLogin_Load(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                                  Handles MyBase.Load
        Call DotNetBarColorSchemeType.SetDotNetBarColorSchemeStyle(Me.StyleManager1)
        Me.Text = My.Resources.WordResources.lblText
    End Sub

    Private Sub frmLogin_FormClosed(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                                        Handles Me.FormClosed
        ' Closing the window counts as cancelling the login.
        PwdPass = False
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Counts failed attempts for this form instance; nothing here resets it.
    ''' </summary>
    Dim pwdCount As Integer
    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                                Handles btnOK.Click

        Dim pwdString As String = Me.txtXPassword.Text

        If PwdIsRight(pwdString) = True Then
            PwdPass = True
            Me.Hide()
            Exit Sub
        Else
            MessageBox.Show(My.Resources.WordResources.PasswordError, My.Application.Info.Title, _
                                   MessageBoxButtons.OK, _
                                   MessageBoxIcon.Error)
            pwdCount += 1
            ' The test is for exactly 3, so the third failure ends the dialog, while earlier
            ' failures only clear the box for another try.
            If pwdCount = 3 Then
                PwdPass = False
                Me.Hide()
            End If
            Me.txtXPassword.Text = ""
            Exit Sub

        End If

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                                  Handles btnExit.Click
        PwdPass = False
        Me.Hide()
    End Sub

End Class
