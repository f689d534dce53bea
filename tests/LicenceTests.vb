' The licence check in LoadUserRegTrue: without a valid GetHc360.License the program is the trial.
Public Class LicenceTests
    <Fact>
    Public Sub NoWrongOrUnknownLicenceFileLeavesTheTrial()
        Dim LicensePath As String = Application.StartupPath & "\GetHc360.License"
        File.Delete(LicensePath)
        Try
            Dim Setup = MainWindow()
            Assert.StartsWith("慧聪网会员信息采集软件 [试用版] V", Setup.Text)
            Assert.False(SoftRegTrue)
            Assert.Equal(16, S_UserCode.Length)

            For Each Content As String In {"个人版||user||0123456789ABCDEF0123456789ABCDEF", "企业版||user||", "旗舰版||user||0123456789ABCDEF0123456789ABCDEF"}
                File.WriteAllText(LicensePath, Content, Text.Encoding.Default)
                Setup.Text = ""
                LoadMain()
                Assert.StartsWith("慧聪网会员信息采集软件 [试用版] V", Setup.Text)
                Assert.False(SoftRegTrue)
            Next

            ' A text that is not three fields leaves the designer's caption, the program's name.
            File.WriteAllText(LicensePath, "个人版||user", Text.Encoding.Default)
            Forms.FrmSetup = Nothing
            Setup = MainWindow()
            Assert.Equal("慧聪网会员信息采集软件", Setup.Text)
            Assert.False(SoftRegTrue)
        Finally
            File.Delete(LicensePath)
        End Try
    End Sub
End Class
