''' <summary>
''' Validates license keys built from two private character alphabets. Disbaral turns a 54-character
''' key into a 48-character plain string. FrasbTcl splits that string into a 5-character check code,
''' a 30-character name, a 3-character product code and a 10-digit number. It then accepts the key
''' only if FrasbDV of everything after the check code gives back the same check code.
''' </summary>
Friend Module LicFncP
    Private Const FRASB As String = _
  "1qaz2wsx3eOPZXCdãc4rfv5tgbGHJKLéQWE RT6yhná7ujõmí8ik9ol0pASDóFçYUIVBNM"
    Private Const BARAL As String = _
  "6tfc5rdx4wa2q1vbCnmWXYZghjkl7yu89io0pILDOJSEANTUesz3BFGHKMPQRV"

    ''' <summary>
    ''' Returns the character's position in the first alphabet. For an unknown character it shows a
    ''' message but still returns -1, and callers use that value.
    ''' </summary>
    Private Function FrasbGet(ByVal l As Char) As Integer
        Dim i As Integer = FRASB.IndexOf(l)
        If i = -1 Then
            MessageBox.Show("Invalid character in licensee name: " & l, "Error")
        End If
        Return i
    End Function
    Private Function FrasbC(ByVal i As Integer) As Char
        Return FRASB.Chars(i)
    End Function
    Private Function BaralGet(ByVal l As Char) As Integer
        Dim i As Integer = BARAL.IndexOf(l)
        If i = -1 Then
            MessageBox.Show("Invalid character in license key: " & l, "Error")
        End If
        Return i
    End Function
    Private Function BaralC(ByVal i As Long) As Char
        Return BARAL.Chars(CInt(i))
    End Function
    ''' <summary>
    ''' Checksum over the text. Each character's index is added to a running total t, and when t mod
    ''' 5 is 2 the index is multiplied twice by (s+1) before being summed. The sum is kept below
    ''' 2,000,000,000 and written as five base-s digits from the second alphabet, least significant
    ''' first.
    ''' </summary>
    Public Function FrasbDV(ByVal p As String) As String
        Dim m As Long
        Dim p1 As String
        Dim s As Integer = BARAL.Length
        Dim t As Integer = 0
        Dim a As Integer
        Dim b As Integer
        For Each c As Char In p
            b = FrasbGet(c)
            t += b
            For a = 1 To t Mod 5
                b *= s + 1
            Next
            m += b
            m = m Mod 2000000000
        Next
        p1 = BaralC(m Mod s)
        m = m \ s
        p1 += BaralC(m Mod s)
        m = m \ s
        p1 += BaralC(m Mod s)
        m = m \ s
        p1 += BaralC(m Mod s)
        m = m \ s
        p1 += BaralC(m Mod s)
        m = m \ s
        Return p1
    End Function
    ''' <summary>
    ''' Reads six 9-character groups, each taken from its last character to its first, as base
    ''' BARAL.Length numbers. Each group then yields eight base FRASB.Length digits, emitted highest
    ''' first. Each digit is unshifted by the running offset s, which carries across all 48 output
    ''' characters.
    ''' </summary>
    Private Function Disbaral(ByVal b As String) As String
        Dim l As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim bt(0 To 5) As Long
        Dim bc(0 To 7) As Integer
        Dim s As Integer
        Dim base As Integer = FRASB.Length
        Dim base2 As Integer = BARAL.Length
        ' A wrong length only shows a message and decoding continues.
        If b.Length <> 54 Then
            MessageBox.Show("Key must have 54 bytes.", "Error")
        End If
        For j = 0 To 5
            For k = 8 To 0 Step -1
                bt(j) = bt(j) * base2
                bt(j) = bt(j) + BaralGet(b.Chars(j * 9 + k))
            Next
        Next
        l = ""
        s = 0
        For j = 0 To 5
            For k = 0 To 7
                bc(k) = CInt(bt(j) Mod base)
                bt(j) = bt(j) \ base
            Next
            For k = 7 To 0 Step -1
                i = (bc(k) + base - s) Mod base
                s = (s + i + 1) Mod base
                l = l + FrasbC(i)
            Next
        Next
        Return l
    End Function
    ''' <summary>
    ''' Returns False when the 10-character number field is not numeric. Otherwise the result
    ''' depends only on the checksum match, and the name and product code are written out either
    ''' way.
    ''' </summary>
    Public Function FrasbTcl(ByVal l As String, ByRef tcl As String, _
            ByRef tcc As Integer, ByRef tcp As String) As Boolean
        Dim checkedCL As String
        Dim diskee As String = Disbaral(l)
        checkedCL = diskee.Substring(0, 5)
        diskee = diskee.Substring(5)
        tcl = diskee.Substring(0, 30)
        tcp = diskee.Substring(30, 3)
        Try
            tcc = CInt(diskee.Substring(33, 10))
        Catch ex As InvalidCastException
            Return False
        End Try
        tcl = tcl.Trim()
        ' A name field equal to the license number is cleared, so the key is treated as unnamed.
        If tcl = tcc.ToString Then tcl = ""
        Return checkedCL = FrasbDV(diskee)
    End Function
End Module
