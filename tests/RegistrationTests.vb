''' <summary>The trial and registration rules of Class_CheckRegiter and frmRegister; each test starts from a fresh install.</summary>
Public Class RegistrationTests

    ''' <summary>
    ''' Shorthand for the one root the registry class offers.
    ''' </summary>
    Private Const HKCU As OperateRegistryClass.RegDomain = OperateRegistryClass.RegDomain.HKEY_CURRENT_USER

    <Fact>
    Public Sub AFreshInstallHasOneFreeUseOfEachAddinAndThenRefuses()
        CleanRegistryKey()
        Dim first As New Class_CheckRegiter("addin")
        ' A fresh install gives status 1 with 0 uses; after one use a new check of the same name
        ' gives 4, while another name counts its own uses and still gives 1.
        Assert.Equal(1, first.CheckStatus())
        Assert.Equal(0, first.EvaluateNumOfUses())
        first.UpdateNumOfUses()
        Dim second As New Class_CheckRegiter("addin")
        Assert.Equal(4, second.CheckStatus())
        Assert.True(second.EvaluateNumOfUses() > 0)
        Assert.Equal(1, New Class_CheckRegiter("another addin").CheckStatus())
    End Sub

    <Fact>
    Public Sub TheTrialEndsMoreThan30DaysAfterTheInstallation()
        Dim path As String = CleanRegistryKey()
        Dim check As New Class_CheckRegiter("addin")
        Dim reg As New OperateRegistryClass.Register
        ' Reg_number is set 30 days back plus one hour, still inside the trial, then 31 days back,
        ' which is expected to give status 2 and a DaysLeft of 31.
        reg.SetRegValue(HKCU, path, "Reg_number", Date.Now.AddDays(-30).AddHours(1))
        Assert.Equal(1, check.CheckStatus())
        Threading.Thread.Sleep(100)
        reg.SetRegValue(HKCU, path, "Reg_number", Date.Now.AddDays(-31))
        Assert.Equal(2, check.CheckStatus())
        Assert.Equal(31, check.DaysLeft)
    End Sub

    <Fact>
    Public Sub AClockTurnedBackGives3()
        Dim path As String = CleanRegistryKey()
        Dim check As New Class_CheckRegiter("addin")
        ' StartTime is stored as the text of an OLE Automation date; one a day ahead of now is
        ' expected to give status 3.
        Call New OperateRegistryClass.Register().SetRegValue(HKCU, path, "StartTime", Date.Now.AddDays(1).ToOADate.ToString)
        Assert.Equal(3, check.CheckStatus())
    End Sub

    <Fact>
    Public Sub AnUnreadableUseCountGivesMinus2()
        Dim path As String = CleanRegistryKey()
        ' The use count is stored under a value named after the add-in; text that is not a number
        ' is expected to read as -2.
        Call New OperateRegistryClass.Register().SetRegValue(HKCU, path, "addin", "many")
        Assert.Equal(-2, New Class_CheckRegiter("addin").EvaluateNumOfUses())
    End Sub

    <Fact>
    Public Sub TheFormShowsTheMachineCodeAndPastesTheClipboardIntoTheSNBox()
        Dim machine As New GetMachineInfo.MachineInfo
        Dim form As New frmRegister("addin")
        ' The machine code is expected to be the CPU id followed by the volume serial.
        Assert.Equal(machine.getCpu() & machine.GetDiskVolumeSerialNumber(), form.txtOrderID.Text)
        form.Show()
        Clipboard.SetText("SN-0001")
        form.Button1.PerformClick()
        Assert.Equal("SN-0001", form.txtRegisterCode.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub RegisterRefusesAnSN()
        CleanRegistryKey()
        Dim form As New frmRegister("addin")
        form.txtRegisterCode.Text = "SN-0001"
        ' A refused code is expected to leave the trial state as it was, still status 1.
        Assert.False(CallPrivate(form, "CheckRegister"))
        Assert.Equal(1, New Class_CheckRegiter("addin").CheckStatus())
    End Sub
End Class
