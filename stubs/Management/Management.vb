' Stand-in for WMI's System.Management, which Mono ships without implementing. It holds only
' the members that GetMachineInfo.MachineInfo calls and answers Win32_Processor's ProcessorId
' and drive c:'s VolumeSerialNumber from this machine's /etc/machine-id.
Namespace System.Management

    Public Class ManagementObject
        Private ReadOnly m_ClassName As String
        Public ReadOnly Property Properties As New PropertyDataCollection

        Public Sub New(ByVal path As String)
            ' Only the class name before the first dot is kept, so the key in the path is ignored
            ' and every drive letter gives the same serial, whereas System.Management fetches the
            ' one instance the full path names.
            m_ClassName = path.Split("."c)(0)
        End Sub

        Public Sub [Get]()
            Dim id As String = IO.File.ReadAllText("/etc/machine-id").Trim().ToUpperInvariant()
            Select Case m_ClassName.ToLowerInvariant()
                Case "win32_processor"
                    Properties.Add("ProcessorId", id.Substring(0, 16))
                Case "win32_logicaldisk"
                    Properties.Add("VolumeSerialNumber", id.Substring(id.Length - 8))
                Case Else
                    Throw New NotSupportedException("No WMI class " & m_ClassName & " in this stand-in")
            End Select
        End Sub

        Public Function GetPropertyValue(ByVal propertyName As String) As Object
            Return Properties(propertyName).Value
        End Function
    End Class

    Public Class ManagementClass
        Inherits ManagementObject

        Private ReadOnly m_Path As String

        Public Sub New(ByVal path As String)
            MyBase.New(path)
            m_Path = path
        End Sub

        ''' <summary>This machine is the one instance of the class.</summary>
        Public Function GetInstances() As ManagementObjectCollection
            Dim instance As New ManagementObject(m_Path)
            instance.Get()
            Return New ManagementObjectCollection(instance)
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly m_Objects As ManagementObject()

        Friend Sub New(ParamArray objects() As ManagementObject)
            m_Objects = objects
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Objects.GetEnumerator()
        End Function
    End Class

    Public Class PropertyData
        Public Property Value As Object
    End Class

    Public Class PropertyDataCollection
        Private ReadOnly m_Values As New Dictionary(Of String, PropertyData)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
            Get
                Return m_Values(propertyName)
            End Get
        End Property

        Friend Sub Add(ByVal propertyName As String, ByVal value As Object)
            m_Values(propertyName) = New PropertyData With {.Value = value}
        End Sub
    End Class
End Namespace
