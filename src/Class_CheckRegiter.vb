Imports System.IO
Imports System.Management

''' <summary>
''' Works out whether the program is registered or in its trial, using values kept under
''' HKEY_CURRENT_USER at Software\company\product\version through the Register helper. The
''' constructor builds a machine code from the CPU and disk volume serial, and seeds the trial date
''' values on first run. CheckStatus reads the values in a fixed order: the registration key first,
''' then days since the trial date, then the per-addin use count. It folds them into a single status
''' code. WriteRegisterString keeps the order ID and register string both in fields and in the
''' registry, and CheckRegisterString compares only against those fields, so it can succeed only
''' after WriteRegisterString on the same instance.
''' </summary>
Public Class Class_CheckRegiter
    Private Min_registerClass As OperateRegistryClass.Register
    Private Min_MachineCode As String
    Private Min_DaysLeft As Integer
    Private Min_Registered As Boolean
    Private Min_UserString As String
    Private Min_RegisterString As String
    Private Min_AddinName As String

    Public ReadOnly Property Registered() As Boolean
        Get
            ' The edition value is written on every read of this property, and any failure is
            ' swallowed so the registration check below still runs.
            Try          '将软件类型写入注册表中***********************
                Dim regVal As OperateRegistryClass.RegDomain = OperateRegistryClass.RegDomain.HKEY_CURRENT_USER
                Dim Path As String = "Software\" & Application.CompanyName & "\" & Application.ProductName &
                    "\" & Application.ProductVersion
                Dim tempRegister As New OperateRegistryClass.Register
                tempRegister.CreateRegSubKey(regVal, Path, "Software Edition", "Internet Edition")
            Catch ex As Exception
            End Try

            ' RegisteredToNet writes the same edition value again before it reads the Key value.
            Return RegisteredToNet()
        End Get
    End Property                    '把软件类型写入注册表CreateRegSubKey

    Public ReadOnly Property DaysLeft() As Integer
        Get
            Return Min_DaysLeft
        End Get
    End Property


    Public ReadOnly Property OrderID() As String
        Get
            Return Min_UserString
        End Get
    End Property

    Public ReadOnly Property RegisterString() As String
        Get
            Return Min_RegisterString
        End Get
    End Property

    Public ReadOnly Property MachineCode() As String
        Get
            Return Min_MachineCode
        End Get
    End Property

    ''' <summary>
    ''' AddinName 是计数使用次数的加载项名称，次数记在程序的注册表项下该名称的值中
    ''' </summary>
    Public Sub New(ByVal AddinName As String)
        MyBase.New()
        Dim MachineCode As String
        Dim machine As New GetMachineInfo.MachineInfo
        ' The two strings are joined with no separator, so the code is their concatenation.
        MachineCode = machine.getCpu() & machine.GetDiskVolumeSerialNumber()

        Me.Min_MachineCode = MachineCode
        Me.Min_AddinName = AddinName
        Me.Min_registerClass = New OperateRegistryClass.Register

        ' Runs on every construction, but the date values are seeded only once (see below), so a
        ' new instance does not restart the trial.
        WriteInstallationDateRegedit()
    End Sub

    Private Function RegisteredToNet() As Boolean
        Dim Key As String

        Try          '将软件类型写入注册表中***********************
            Dim regVal As OperateRegistryClass.RegDomain = OperateRegistryClass.RegDomain.HKEY_CURRENT_USER
            Dim Path As String = "Software\" & Application.CompanyName & "\" & Application.ProductName &
                "\" & Application.ProductVersion
            Dim tempRegister As New OperateRegistryClass.Register
            tempRegister.CreateRegSubKey(regVal, Path, "Software Edition", "Internet Edition")
        Catch ex As Exception
        End Try
        '******************************************************

        Key = Me.Min_registerClass.GetRegSubKeyValue(OperateRegistryClass.RegDomain.HKEY_CURRENT_USER, _
            "Software\" & Application.CompanyName & "\" & Application.ProductName & "\" & _
            Application.ProductVersion, "Key")
        ' A missing Key value becomes an empty string, so it never matches and the program counts
        ' as unregistered.
        If Key Is Nothing Then
            Key = ""
        End If
        If (Key = "<REGISTRATION_KEY>") Then
            Return True
        End If
        Return False
    End Function               '读取注册表。判断是否已经注册

    Public Function WriteInstallationDateRegedit() As Boolean
        Dim regVal As OperateRegistryClass.RegDomain = OperateRegistryClass.RegDomain.HKEY_CURRENT_USER
        Dim Path As String = "Software\" & Application.CompanyName & "\" & Application.ProductName & "\" & Application.ProductVersion
        Dim tempReg As New OperateRegistryClass.Register
        Dim myDate As Date = Date.Now

        tempReg.SetRegValue(regVal, Path, "Signature", "DemoValue")

        ' Key is replaced with the fixed string only when its current value compares equal to this
        ' number; other values are left unchanged.
        If tempReg.GetRegvalue(regVal, Path, "Key") = 5389 Then
            tempReg.SetRegValue(regVal, Path, "Key", "1976646052")
        End If

        ' The six date values are written only when Reg_number is empty, so the first run fixes
        ' the trial start date that DaysCheck later reads.
        If tempReg.GetRegvalue(regVal, Path, "Reg_number") = "" Then      '如果该项不存在，也建立一个
            tempReg.SetRegValue(regVal, Path, "Reg_number", myDate)
            tempReg.SetRegValue(regVal, Path, "Reg_number2", myDate)
            tempReg.SetRegValue(regVal, Path, "Reg_number3", myDate)
            tempReg.SetRegValue(regVal, Path, "Reg_number4", myDate)
            tempReg.SetRegValue(regVal, Path, "Reg_number5", myDate)
            tempReg.SetRegValue(regVal, Path, "Reg_number6", myDate)
        End If
    End Function      		         '如果试用30天的注册表项不存在，则建立

    ''' <summary>
    ''' Returns the whole days since the Reg_number date, or -1 when the clock appears to have been
    ''' set back. A date 10 days before now gives 10.
    ''' </summary>
    Private Function DaysCheck() As Integer
        Dim myDate As Date = Date.Now
        Dim nowDate As Date
        Dim Reg_Date As Date
        Dim flag As Boolean
        Dim daysLeft As Integer
        Dim regVal As OperateRegistryClass.RegDomain = OperateRegistryClass.RegDomain.HKEY_CURRENT_USER
        Dim Path As String = "Software\" & Application.CompanyName & "\" & Application.ProductName & "\" & Application.ProductVersion
        Dim tempReg As New OperateRegistryClass.Register
        Dim ret As Integer = 1         '5可用，非5天数到，1是没有checkitem项名。3是最后和最近相差一年。

        Dim strStarttime As String = tempReg.GetRegvalue(regVal, Path, "StartTime")
        Dim changetime As Double

        ' On first use StartTime is only stored and no comparison is made, because the variable
        ' still holds the empty value read above.
        If strStarttime = "" Then                      '第一次使用，没有时间标识
            tempReg.SetRegValue(regVal, Path, "StartTime", myDate.ToOADate.ToString)
        End If

        If strStarttime <> "" Then                          '再次使用，监测是否调表。
            ' StartTime is an OLE Automation date. If stored 45000.5 and now 45000.2, changetime
            ' is -0.3, so -1 is returned and the stored time stays unchanged.
            changetime = myDate.ToOADate - CDbl(strStarttime)
            If (changetime < 0) Then
                Return -1          '表已调快。
            Else
                ' Moving StartTime forward on each check means any later run with an earlier clock
                ' is caught.
                tempReg.SetRegValue(regVal, Path, "StartTime", myDate.ToOADate.ToString)
            End If
        End If
        '***************************************************************
        Try
            flag = Date.TryParse(tempReg.GetRegvalue(regVal, Path, "Reg_number"), Reg_Date)
        Catch generatedExceptionName As Exception
            ret = -1
        End Try
        ' When Reg_number does not parse as a date, no Return runs and the function yields
        ' Integer's default 0, which CheckStatus treats as within the trial.
        If flag Then
            nowDate = myDate
            ' A trial date later than now also gives -1, which CheckStatus maps to 3.
            If nowDate < Reg_Date Then
                ret = 3
                daysLeft = -1
            Else
                ret = 5
                daysLeft = DateDiff(DateInterval.Day, Reg_Date, nowDate)
            End If
            Return daysLeft
        End If
    End Function

    ''' <summary>
    ''' 0 已注册；1 未注册，一次免费使用尚未用掉；2 试用30天已过；3 系统时间被调回；4 免费使用已用掉；-1 读不到注册信息
    ''' </summary>
    Public Function CheckStatus() As Integer
        Try
            ' Registration is checked first, so a registered copy never has its trial days or use
            ' count read.
            If Registered Then Return 0
            Min_DaysLeft = DaysCheck()
            If Min_DaysLeft = -1 Then Return 3
            ' Exactly 30 days still passes; 31 gives 2.
            If Min_DaysLeft > 30 Then Return 2
            ' Within the trial, a use count of 0 gives 1. Any other count, including -2 when it
            ' can't be read, gives 4.
            If EvaluateNumOfUses() = 0 Then Return 1
            Return 4
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' 一次免费使用尚未用掉时为0，用掉后为已用次数，读不到次数时为-2
    ''' </summary>
    Public Function EvaluateNumOfUses() As Integer
        Try
            ' The use count is stored under the value named by the addin name, so each addin keeps
            ' its own count.
            Return CInt(Min_registerClass.GetRegvalue(OperateRegistryClass.RegDomain.HKEY_CURRENT_USER,
                "Software\" & Application.CompanyName & "\" & Application.ProductName & "\" & Application.ProductVersion, Min_AddinName))
        Catch ex As Exception
            Return -2
        End Try
    End Function

    Public Sub UpdateNumOfUses()
        Dim Path As String = "Software\" & Application.CompanyName & "\" & Application.ProductName & "\" & Application.ProductVersion
        ' Reads the count, adds one and writes it back. If CInt can't convert the stored value,
        ' the exception propagates and nothing is written.
        Min_registerClass.SetRegValue(OperateRegistryClass.RegDomain.HKEY_CURRENT_USER, Path, Min_AddinName,
            CInt(Min_registerClass.GetRegvalue(OperateRegistryClass.RegDomain.HKEY_CURRENT_USER, Path, Min_AddinName)) + 1)
    End Sub

    Public Function CheckRegisterString(ByVal strOrderID As String, ByVal strRegisterString As String) As Boolean
        ' Compares against the fields set by WriteRegisterString, not against the values stored in
        ' the registry, so a fresh instance with empty fields fails unless empty strings are
        ' passed.
        If (Registered AndAlso (Me.Min_UserString = strOrderID) AndAlso
            (Me.Min_RegisterString = strRegisterString)) Then
            Return True
        End If
        Return False
    End Function           '判断之前是购买的，而不是30天。应该伴有一个用户注册码

    ''' <summary>
    ''' Returns the MD5 of the ASCII bytes as lowercase hex with two digits per byte, 32 characters
    ''' in all.
    ''' </summary>
    Private Function ComputeHashString(ByVal str As String) As String
        Dim builder As New System.Text.StringBuilder
        Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(str)
        Dim hash As Byte() = CType(System.Security.Cryptography.HashAlgorithm.Create("MD5").ComputeHash(data), Byte())
        Dim num As Byte
        For Each num In hash
            builder.AppendFormat("{0:x2}", num)
        Next
        Return builder.ToString
    End Function

    Public Function WriteRegisterString(ByVal strOrderID As String, ByVal strRegisterString As String) As Boolean
        ' Fields are set before the registry writes, so CheckRegisterString on this instance
        ' matches even if a write fails.
        Me.Min_RegisterString = strRegisterString
        Me.Min_UserString = strOrderID
        Me.Min_registerClass.SetRegSubKeyValue(OperateRegistryClass.RegDomain.HKEY_CURRENT_USER,
            "Software\" & Application.CompanyName & "\" & Application.ProductName & "\" & Application.ProductVersion,
            "OrderID", strOrderID)
        Me.Min_registerClass.SetRegSubKeyValue(OperateRegistryClass.RegDomain.HKEY_CURRENT_USER,
            "Software\" & Application.CompanyName & "\" & Application.ProductName & "\" & Application.ProductVersion,
            "RegisterString", strRegisterString)
    End Function

End Class
