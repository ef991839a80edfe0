Imports Microsoft.Win32

Namespace OperateRegistryClass
''' <summary>
''' 注册表的根
''' </summary>
Public Enum RegDomain
    ''' <summary>
    ''' The only root the enum offers, and the only one OpenDomain turns into an open key
    ''' (Registry.CurrentUser).
    ''' </summary>
    HKEY_CURRENT_USER
End Enum

''' <summary>
''' 读写注册表：RegValue 是 strPath 项下名为 strName 的值，RegSubKeyValue 是子项 strPath\strName 的默认值。
''' 不存在的值读作 Nothing。
''' </summary>
Public Class Register

    ''' <summary>
    ''' Each public method reaches the registry through this one mapping; a value with no Case falls
    ''' through to the Return Nothing.
    ''' </summary>
    Private Function OpenDomain(ByVal regDomain As RegDomain) As RegistryKey
        Select Case regDomain
            Case RegDomain.HKEY_CURRENT_USER
                Return Registry.CurrentUser
        End Select
        Return Nothing
    End Function

    Public Sub SetRegValue(ByVal regDomain As RegDomain, ByVal strPath As String, ByVal strName As String, ByVal objValue As Object)
        ' CreateSubKey opens strPath for writing and creates it and any missing parent keys first,
        ' so a write never needs the path to exist; Using closes the key once the value is set.
        Using key As RegistryKey = OpenDomain(regDomain).CreateSubKey(strPath)
            key.SetValue(strName, objValue)
        End Using
    End Sub

    Public Function GetRegvalue(ByVal regDomain As RegDomain, ByVal strPath As String, ByVal strName As String) As Object
        ' OpenSubKey only reads and gives Nothing for a path that does not exist, which the next
        ' line turns into Nothing, as GetValue also gives for a missing name.
        Using key As RegistryKey = OpenDomain(regDomain).OpenSubKey(strPath)
            If key Is Nothing Then Return Nothing
            Return key.GetValue(strName)
        End Using
    End Function

    ''' <summary>
    ''' 建立子项 strPath\strSubKey，子项不存在时把 objValue 设为它的默认值
    ''' </summary>
    Public Sub CreateRegSubKey(ByVal regDomain As RegDomain, ByVal strPath As String, ByVal strSubKey As String, ByVal objValue As Object)
        ' A subkey that exists but has no default value also reads Nothing here, so its default
        ' value is set too; only a subkey holding a default value is left unchanged.
        If GetRegSubKeyValue(regDomain, strPath, strSubKey) Is Nothing Then
            SetRegSubKeyValue(regDomain, strPath, strSubKey, objValue)
        End If
    End Sub

    Public Sub SetRegSubKeyValue(ByVal regDomain As RegDomain, ByVal strPath As String, ByVal strSubKey As String, ByVal objValue As Object)
        ' An empty name addresses the key's unnamed default value: strPath "Software\A" and
        ' strSubKey "B" write the default value of "Software\A\B".
        SetRegValue(regDomain, strPath & "\" & strSubKey, "", objValue)
    End Sub

    Public Function GetRegSubKeyValue(ByVal regDomain As RegDomain, ByVal strPath As String, ByVal strSubKey As String) As Object
        Return GetRegvalue(regDomain, strPath & "\" & strSubKey, "")
    End Function
End Class
End Namespace
