Imports Microsoft.VisualBasic
Imports System
Imports System.Management

Namespace GetMachineInfo
''' <summary>
''' 获取机器码
''' </summary>
Public Class MachineInfo
    ''' <summary>
    ''' 获取硬盘序列号
    ''' </summary>
    ''' <returns></returns>
    Public Function GetDiskVolumeSerialNumber() As [String]
        ' The WMI path selects the logical disk whose DeviceID is c:.
        Dim disk As New ManagementObject("win32_logicaldisk.deviceid=""c:""")
        ' The property values are loaded here, before they are read.
        disk.Get()
        Return disk.GetPropertyValue("VolumeSerialNumber").ToString()
    End Function
    ''' <summary>
    ''' 获取CPU序列号
    ''' </summary>
    ''' <returns></returns>
    Public Function getCpu() As String
        ' The result is still Nothing if no processor reports an ID.
        Dim cpu As String = Nothing
        Dim mc As New ManagementClass("Win32_Processor")
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        ' The first processor that has a non-null ProcessorId supplies the result, and any others
        ' are skipped.
        For Each mo As ManagementObject In moc
            If mo.Properties("Processorid").Value IsNot Nothing Then
                cpu = mo.Properties("Processorid").Value.ToString()
                Exit For
            End If
        Next
        Return cpu
    End Function
End Class
End Namespace
