Public Class FrmRCUTests

    ''' <summary>
    ''' FrmRCU opened as the program opens it restores the protocol saved in My.Settings (its load
    ''' reloads the settings from disk) and carries its function pages: 红外功能 and C43功能 at once,
    ''' the RF and 485 pages after five clicks on the local IP label.
    ''' </summary>
    <Fact>
    Public Sub OpensWithItsPagesAndRestoresTheSavedProtocol()
        Dim settings = Global.RCU.My.MySettings.Default
        ' Every setting is read before the first Save: Mono writes a setting that was never read as empty.
        Dim kept As New SettingsKept()
        settings.CboProtocol = "C1P"
        settings.Save()

        Dim form As New FrmRCU()
        Try
            form.Show()
            Dim pages = Function() form.TabFunction.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToArray()
            Assert.Equal("C1P", form.CboProtocol.Text)
            Assert.Equal({"基础设置", "红外解码", "红外功能", "C43功能"}, pages())

            ClickOn(form.LblLocalIp, 5)
            Assert.Equal({"基础设置", "红外解码", "红外功能", "C43功能", "RF无线功能", "485升级"}, pages())
        Finally
            form.Close()
            kept.Dispose()
        End Try
    End Sub

End Class
