Imports GUIGArticle

Partial Public Class GUIGArticleTests
    ''' <summary>A wrong password: the login window's box tells why (GData's reason on GB.Error, which it shows), and the window stays.</summary>
    <Fact>
    Public Sub Login_WrongPassword_ShowsTheReason()
        Assert.True(Started)
        Using host As New FormHost(Function() New frmConnect())
            Dim f As frmConnect = CType(host.Form, frmConnect)
            host.Invoke(Sub()
                            f.GcmbCompany.BoundText = "1"
                            f.mskUserCode.Text = "ADMIN"
                            f.mskPassword.Text = "FAUX"
                        End Sub)
            host.Form.BeginInvoke(New Action(AddressOf f.cmdOK.PerformClick))
            Assert.Equal("Mot de passe incorrect", StockData.AnswerBox(host))
            Assert.True(host.Invoke(Function() f.Visible))
            host.Invoke(Sub() f.cmdCancel.PerformClick())
            StockData.WaitHostClosed(host)
        End Using
    End Sub
End Class
