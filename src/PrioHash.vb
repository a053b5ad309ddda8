'class begins
Public Class PrioHash
    Private Const HASH_SIZE As Integer = 31
    Private theHash(HASH_SIZE) As Integer
    Private hashPos As Integer = 0
    Private theString As String
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each call folds the base-36 digits of the string's hash code into the slots, starting where
    ''' the previous call stopped, so the result depends on every string passed in and their order.
    ''' </summary>
    Public Sub ReHash(ByVal include As String)

        Dim res As Integer = include.GetHashCode
        theString = Nothing

        ' A negative hash adds 1 to the current slot as a sign mark, then continues with its
        ' magnitude.
        If res < 0 Then
            res = -res 'Absolute Value
            theHash(hashPos) += 1
            theHash(hashPos) = theHash(hashPos) Mod 36 'Set to 1 Letter
            hashPos += 1
            hashPos = hashPos Mod HASH_SIZE
        End If

        ' Lowest digit first: a hash of 75 adds 3 to one slot and 2 to the next.
        Do While res > 0
            Dim hk As Integer = res Mod 36
            res = res \ 36
            theHash(hashPos) += hk
            theHash(hashPos) = theHash(hashPos) Mod 36 'Set to 1 Letter
            hashPos += 1
            hashPos = hashPos Mod HASH_SIZE
        Loop

    End Sub

    Public Overrides Function ToString() As String
        ' Built once and cached until the next ReHash; values 10 to 35 become the letters A to Z
        ' through Chr(55 + n).
        If theString Is Nothing Then
            For i As Integer = 0 To HASH_SIZE - 1
                If theHash(i) < 10 Then
                    theString &= theHash(i)
                Else
                    theString &= Chr(55 + theHash(i))
                End If
            Next
        End If
        Return theString
    End Function

End Class
'class ends
