''' <summary>
''' Holds two separate reversible scramblers. Cls_RC4 is an RC4 stream cipher keyed by the string in
''' fwsitekey, and RC4 rebuilds its state from that key on every call, so running RC4 over its own
''' output with the same key gives back the input. StrEncode mixes a byte array in four chained XOR
''' passes whose multipliers come from an integer key. StrDecode undoes those passes in reverse
''' order when given the same key.
''' </summary>
Module Encryptions


    'RC 4 encryption decryption Class stuff
    Public Class Cls_RC4
        ' Quick and Dirty RC4 encryption standard, Translated from VB6
        Public fwsitekey As String
        ''' <summary>
        ''' Key characters repeated to fill 256 slots, and the permutation built from them; RC4Init
        ''' rebuilds both on every RC4 call.
        ''' </summary>
        Dim key(255) As Integer
        Dim sbox(255) As Integer

        Public Sub New()

        End Sub

        Public Sub New(ByVal hash_key As String)
            fwsitekey = hash_key
        End Sub

        ''' <summary>
        ''' Standard RC4 key schedule: the key characters repeat cyclically through the 256 slots,
        ''' so sP must be non-empty for the Mod iLen to work.
        ''' </summary>
        Public Sub RC4Init(ByVal sP As String)
            Dim i As Integer, j As Integer, itemp As Integer
            Dim iLen As Integer

            iLen = Len(sP)

            For i = 0 To 255
                key(i) = Asc(Mid(sP, (i Mod iLen) + 1, 1))
                sbox(i) = i
            Next i

            j = 0
            For i = 0 To 255
                j = (j + sbox(i) + key(i)) Mod 256
                itemp = sbox(i)
                sbox(i) = sbox(j)
                sbox(j) = itemp
            Next i
        End Sub

        Public Function RC4(ByVal txtin As String) As String


            Dim i As Integer, j As Integer, ctemp As Integer, k As Integer, l As Integer, itemp As Integer


            RC4 = ""
            j = 0
            k = 0
            RC4Init(fwsitekey)

            For i = 1 To Len(txtin)
                j = (j + 1) Mod 256
                k = (k + sbox(j)) Mod 256
                itemp = sbox(j)
                sbox(j) = sbox(k)
                sbox(k) = itemp

                l = sbox((sbox(j) + sbox(k)) Mod 256)

                ctemp = Asc(Mid(txtin, i, 1)) Xor l

                RC4 = RC4 & Chr(ctemp)
            Next i

        End Function

    End Class

    Public Function StrEncode(s() As Byte, key As Integer, salt As Boolean) As Byte()
        Dim r(s.Length - 1) As Byte
        Dim i As Integer
        Dim key1 As Integer
        Dim key2 As Integer
        Dim key3 As Integer
        Dim key4 As Integer
        Dim l As Integer
        l = s.Length
        Array.Copy(s, r, s.Length)

        ' Each pass gets its own multiplier; for key 300 they are 78, 68, 64 and 52.
        key1 = 11 + (key Mod 233)
        key2 = 7 + (key Mod 239)
        key3 = 5 + (key Mod 241)
        key4 = 3 + (key Mod 251)

        ' first pass
        For i = 1 To l - 1
            ' Each byte mixes with a neighbour that is already updated, which is why StrDecode
            ' must undo the passes walking the opposite way. Arrays of length 0 or 1 come back
            ' unchanged.
            r(i) = (r(i) Xor r(i - 1) Xor ((key1 * r(i - 1)) Mod 256))
        Next
        For i = l - 2 To 0 Step -1
            r(i) = (r(i) Xor r(i + 1) Xor ((key2 * r(i + 1)) Mod 256))
        Next

        ' second pass
        For i = 2 To l - 1
            r(i) = (r(i) Xor r(i - 2) Xor ((key3 * r(i - 1)) Mod 256))
        Next
        For i = l - 3 To 0 Step -1
            r(i) = (r(i) Xor r(i + 2) Xor ((key4 * r(i + 1)) Mod 256))
        Next

        Return r
    End Function

    Public Function StrDecode(s() As Byte, key As Integer, salt As Boolean) As Byte()
        Dim r(s.Length - 1) As Byte
        Dim i As Integer
        Dim key1 As Integer
        Dim key2 As Integer
        Dim key3 As Integer
        Dim key4 As Integer
        Dim l As Integer
        l = s.Length
        Array.Copy(s, r, l)

        key1 = 11 + (key Mod 233)
        key2 = 7 + (key Mod 239)
        key3 = 5 + (key Mod 241)
        key4 = 3 + (key Mod 251)

        ' first pass
        For i = 0 To l - 3
            ' Undoes the last encode pass first. Walking the other way means the neighbours it
            ' reads still hold their encoded values.
            r(i) = (r(i) Xor r(i + 2) Xor ((key4 * r(i + 1)) Mod 256))
        Next
        ' second pass
        For i = l - 1 To 2 Step -1
            r(i) = (r(i) Xor r(i - 2) Xor ((key3 * r(i - 1)) Mod 256))
        Next

        ' first pass
        For i = 0 To l - 2
            r(i) = (r(i) Xor r(i + 1) Xor ((key2 * r(i + 1)) Mod 256))
        Next

        ' second pass
        For i = l - 1 To 1 Step -1
            r(i) = (r(i) Xor r(i - 1) Xor ((key1 * r(i - 1)) Mod 256))
        Next
        Return r
    End Function
End Module
