Imports Model
Imports MyData
Imports XMLDB

Public Class FormsTests
    Private Shared Sub StartAsSubMain()
        MyDataBase.DATAPATH = Path.Combine(Path.GetTempPath(), "FormsTests" & Guid.NewGuid().ToString("N"))
        frmmodule.ModbusHlp = FileReportJobsTests.Hlp
        frmmodule.cfg = New Config()
        MyDataBase.Insert(Of Config)(frmmodule.cfg)
    End Sub

    <Fact>
    Public Sub MainWindowLoadsAndSwitchesLanguage()
        ' The fresh Config is inserted here, so the SelectAll(Of Config)()(0) checks below read
        ' back this row and no other test's data.
        StartAsSubMain()
        Using f As New frmCanvas
            f.Show()
            Application.DoEvents()
            Dim file = f.MainMenuStrip.Items(0)
            ' The first top-level menu item is expected to show the Chinese caption before any
            ' language change.
            Assert.Equal("文件", file.Text)
            frmmodule.cfg.CurrLan = Module1.Language.En
            ' Storing CurrLan is checked on its own; the captions change only once LanManage is
            ' switched and the form's Language is called again.
            MyDataBase.Update(Of Config)(frmmodule.cfg)
            Assert.Equal(Module1.Language.En, MyDataBase.SelectAll(Of Config)()(0).CurrLan)
            LanManage.Ins.SetLanguage(Module1.Language.En)
            f.Language()
            Assert.Equal("File", file.Text)
            LanManage.Ins.SetLanguage(Module1.Language.CN)
            f.Language()
            Assert.Equal("文件", file.Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EveryOtherFormBuildsWithItsResources()
        StartAsSubMain()
        Using main As New frmCanvas
            ' The main canvas stays open while each form is built, since pdilog needs a printer
            ' made on it.
            Dim forms As Control() = {New ChannelCfg, New RegForm, New frmAbout, New frmDownload, New frmEditGuidesLine,
                New frmEditName, New frmEditTwoPoint(New List(Of TwoPointInfo), 1), New frmHard, New frmMain, New frmOven,
                New frmReal, New frmRealConfig, New frmSelectInfo, New frmSelectTechItem, New frmSetInterval,
                New frmSetTestTime, New frmTech, New frmTimeWenUP, New pdilog(New printer(main, Nothing))}
            For Each c In forms
                ' Any child control shows the form's designer setup ran with its resources; the
                ' form's Name labels a failure.
                Assert.True(c.Controls.Count > 0, c.Name)
                c.Dispose()
            Next
        End Using
    End Sub
End Class
