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

    ''' <summary>
    ''' Entry i has its low i+1 bits set (index 7 gives &amp;HFF), so it serves as a mask that keeps
    ''' a value within 32 bits after a shift.
    ''' </summary>
    Private Shared m_lOnBits(30) As Long
    ''' <summary>
    ''' Entry i holds 2^i; the shifts below multiply or divide by it instead of using shift
    ''' operators.
    ''' </summary>
    Private Shared m_l2Power(30) As Long

    Shared Sub New()
        For i As Integer = 0 To 30
            m_l2Power(i) = CLng(2 ^ i)
            m_lOnBits(i) = CLng(2 ^ (i + 1)) - 1
        Next
    End Sub

    Public Shared Function LShift(lValue As Long, iShiftBits As Integer) As Long
        If iShiftBits = 0 Then Return lValue
        ' Only bit 0 can survive a 31-bit left shift, so it is moved straight to bit 31.
        If iShiftBits = 31 Then Return (lValue And 1) * &H80000000L
        ' The bits that would pass bit 31 are masked off first, so the product fits in 32 bits;
        ' for example LShift(&H80, 24) gives &H80000000.
        Return (lValue And m_lOnBits(31 - iShiftBits)) * m_l2Power(iShiftBits)
    End Function
    Public Shared Function RShift(lValue As Long, iShiftBits As Integer) As Long
        If iShiftBits = 0 Then Return lValue
        ' For a 31-bit right shift, the result is bit 31 moved to bit 0, so it is either 0 or 1.
        If iShiftBits = 31 Then Return (lValue And &H80000000L) \ &H80000000L
        Return (lValue \ m_l2Power(iShiftBits)) And m_lOnBits(31 - iShiftBits)
    End Function

    Public Shared Function RotateLeft(lValue As Long, iShiftBits As Integer) As Long
        ' The shift counts passed in here range from 4 to 23, so both parts always use the general
        ' branch of each shift.
        Return LShift(lValue, iShiftBits) Or RShift(lValue, 32 - iShiftBits)
    End Function

    Private Shared Function AddUnsigned(lX As Long, lY As Long) As Long
        ' The 64-bit Long holds the carry, and the mask then reduces the sum modulo 2^32.
        Return (lX + lY) And &HFFFFFFFFL
    End Function
    Private Shared Function RoundF(x As Long, y As Long, z As Long) As Long
        ' Not also sets the upper 32 bits of the Long, so each round function masks its result
        ' back to 32 bits.
        Return ((x And y) Or ((Not x) And z)) And &HFFFFFFFFL
    End Function
    Private Shared Function RoundG(x As Long, y As Long, z As Long) As Long
        Return ((x And z) Or (y And (Not z))) And &HFFFFFFFFL
    End Function
    Private Shared Function RoundH(x As Long, y As Long, z As Long) As Long
        Return (x Xor y Xor z) And &HFFFFFFFFL
    End Function
    Private Shared Function RoundI(x As Long, y As Long, z As Long) As Long
        Return (y Xor (x Or (Not z))) And &HFFFFFFFFL
    End Function

    Private Shared Sub StepFF(ByRef a As Long, b As Long, c As Long, d As Long, x As Long, s As Long, ac As Long)
        ' The four Step subs differ only in their round function, and each updates a in place.
        a = AddUnsigned(RotateLeft(AddUnsigned(a, AddUnsigned(AddUnsigned(RoundF(b, c, d), x), ac)), s), b)
    End Sub
    Private Shared Sub StepGG(ByRef a As Long, b As Long, c As Long, d As Long, x As Long, s As Long, ac As Long)
        a = AddUnsigned(RotateLeft(AddUnsigned(a, AddUnsigned(AddUnsigned(RoundG(b, c, d), x), ac)), s), b)
    End Sub
    Private Shared Sub StepHH(ByRef a As Long, b As Long, c As Long, d As Long, x As Long, s As Long, ac As Long)
        a = AddUnsigned(RotateLeft(AddUnsigned(a, AddUnsigned(AddUnsigned(RoundH(b, c, d), x), ac)), s), b)
    End Sub
    Private Shared Sub StepII(ByRef a As Long, b As Long, c As Long, d As Long, x As Long, s As Long, ac As Long)
        a = AddUnsigned(RotateLeft(AddUnsigned(a, AddUnsigned(AddUnsigned(RoundI(b, c, d), x), ac)), s), b)
    End Sub

    ''' <summary>
    ''' The message's UTF-8 bytes as 32-bit words, low byte first, padded with a 1 bit, zeros
    ''' and the bit length to a whole number of 16-word blocks.
    ''' </summary>
    Private Shared Function ConvertToWordArray(sMessage As String) As Long()
        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(sMessage)
        ' One padding byte and eight length bytes must fit after the message, so 55 bytes need 16
        ' words while 56 bytes need 32.
        Dim lNumberOfWords As Integer = ((bytes.Length + 8) \ 64 + 1) * 16
        Dim lWordArray(lNumberOfWords - 1) As Long
        For i As Integer = 0 To bytes.Length - 1
            ' Byte i goes into word i\4 at bit offset (i Mod 4)*8, which places the first byte
            ' lowest.
            lWordArray(i \ 4) = lWordArray(i \ 4) Or LShift(bytes(i), (i Mod 4) * 8)
        Next
        ' The &H80 marker lands in the byte just after the last message byte; for an empty string
        ' it becomes the low byte of word 0.
        lWordArray(bytes.Length \ 4) = lWordArray(bytes.Length \ 4) Or LShift(&H80, (bytes.Length Mod 4) * 8)
        ' The last two words hold the bit count, with the low word first.
        lWordArray(lNumberOfWords - 2) = LShift(bytes.Length, 3)
        lWordArray(lNumberOfWords - 1) = RShift(bytes.Length, 29)
        Return lWordArray
    End Function

    Public Shared Function WordToHex(lValue As Long) As Object
        Dim sHex As String = ""
        For i As Integer = 0 To 3
            ' Bytes are written low first, and each one is padded to two hex digits.
            sHex &= Right("0" & Hex(RShift(lValue, i * 8) And m_lOnBits(7)), 2)
        Next
        Return LCase(sHex)
    End Function
    Public Shared Function EncryptMD5(ByVal sMessage As String, ByVal stype As Integer) As Object
        Dim x As Long() = ConvertToWordArray(sMessage)
        Dim S As Integer() = {7, 12, 17, 22, 5, 9, 14, 20, 4, 11, 16, 23, 6, 10, 15, 21}
        ' These four values are the standard MD5 starting registers.
        Dim a As Long = &H67452301L, b As Long = &HEFCDAB89L, c As Long = &H98BADCFEL, d As Long = &H10325476L
        For k As Integer = 0 To x.Length - 1 Step 16
            ' The block's starting registers are kept so they can be added back after its 64
            ' steps.
            Dim AA As Long = a, BB As Long = b, CC As Long = c, DD As Long = d
            For i As Integer = 0 To 63
                ' RFC 1321's sine table: the integer part of 4294967296 * abs(sin(i + 1))
                Dim ac As Long = CLng(Fix(Math.Abs(Math.Sin(i + 1)) * 4294967296.0))
                ' Each round has its own four shift counts, which repeat every four steps; for
                ' example step 17 uses S(5), which is 9.
                Dim sh As Integer = S((i \ 16) * 4 + i Mod 4)
                Select Case i \ 16
                    Case 0 : StepFF(a, b, c, d, x(k + i Mod 16), sh, ac)
                    Case 1 : StepGG(a, b, c, d, x(k + (5 * i + 1) Mod 16), sh, ac)
                    Case 2 : StepHH(a, b, c, d, x(k + (3 * i + 5) Mod 16), sh, ac)
                    Case 3 : StepII(a, b, c, d, x(k + (7 * i) Mod 16), sh, ac)
                End Select
                ' the next step works on the registers turned by one: DABC, CDAB, BCDA
                Dim temp As Long = d : d = c : c = b : b = a : a = temp
            Next
            ' Sixty-four rotations bring the registers back into their original order, so each
            ' register is added to its own saved value.
            a = AddUnsigned(a, AA) : b = AddUnsigned(b, BB) : c = AddUnsigned(c, CC) : d = AddUnsigned(d, DD)
        Next
        Dim sDigest As String = WordToHex(a) & WordToHex(b) & WordToHex(c) & WordToHex(d)
        ' When stype is 16, characters 9 to 24 are returned, which is the middle 16 of the 32 hex
        ' digits; any other stype returns all 32.
        If stype = 16 Then Return Mid(sDigest, 9, 16)
        Return sDigest
    End Function
End Class
End Namespace
