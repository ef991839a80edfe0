Imports System
Imports Microsoft.VisualBasic

Namespace EndnPass
''--------------------------------------------------------
''**function name：MD5Pass_Class 
''  MD5 algorithm
'' static function
''
''  public shared method 1:  RotateLeft(lValue As Long, iShiftBits As Integer) as long
''              
''  public shared method 2:  WordToHex( lValue As Long) As Object
''
''  public shared method 3:  EncryptMD5(ByVal sMessage As String, ByVal stype As Integer) As Object
''--------------------------------------------------------

''MD5 algorithm
Public Class MD5Pass

    Private Shared m_lOnBits(30) As Long
    Private Shared m_l2Power(30) As Long

    Public Shared Function LShift(lValue As Long, iShiftBits As Integer) As Long
    End Function
    Public Shared Function RShift(lValue As Long, iShiftBits As Integer) As Long
    End Function

    Public Shared Function RotateLeft(lValue As Long, iShiftBits As Integer) As Long
    End Function

    Private Shared Function AddUnsigned(e As Long, o As Long) As Long
    End Function
    Private Shared Function RoundF(e As Long, o As Long, t As Long) As Long
    End Function
    Private Shared Function RoundG(e As Long, o As Long, t As Long) As Long
    End Function
    Private Shared Function RoundH(e As Long, o As Long, t As Long) As Long
    End Function
    Private Shared Function RoundI(e As Long, o As Long, t As Long) As Long
    End Function

    Private Shared Sub StepFF(ByRef e As Long, o As Long, t As Long, u As Long, v As Long, w As Long, x As Long)
    End Sub
    Private Shared Sub StepGG(ByRef e As Long, o As Long, t As Long, u As Long, v As Long, w As Long, x As Long)
    End Sub
    Private Shared Sub StepHH(ByRef e As Long, o As Long, t As Long, u As Long, v As Long, w As Long, x As Long)
    End Sub
    Private Shared Sub StepII(ByRef e As Long, o As Long, t As Long, u As Long, v As Long, w As Long, x As Long)
    End Sub
    Private Shared Function ConvertToWordArray(e As Object) As Object
    End Function

    Public Shared Function WordToHex(lValue As Long) As Object
    End Function
    Public Shared Function EncryptMD5(ByVal sMessage As String, ByVal stype As Integer) As Object
    End Function
End Class
End Namespace
