''' <summary>
''' Keyed stream cipher over strings. The key fills cle, and for each character Assemble runs code()
''' over eight 16-bit words built from the key pairs; the two bytes of the result XOR the character.
''' Each plaintext byte is then mixed into the key, and the ciphertext is written as two letters a
''' to p per byte. decrypt rebuilds the bytes and repeats the same steps.
''' </summary>
Public Class clsMWcrypt

    Private key As String = "KEY_PLACEHOLDER_"

    ''' <summary>
    ''' x1a2 and si carry mixing state from one code() call to the next, across characters.
    ''' </summary>
    Private x1a0(9) As Long
    Private cle(17) As Long
    Private x1a2 As Long
    Private fois As Integer
    Private compte As Integer
    Private champ1 As String
    Private lngchamp1 As Long

    Private d, e, cfc, cfd As Double

    Private inter, res, ax, bx, cx, dx, si, tmp, i As Long
    Dim c As Byte


    Public Function encrypt(ByVal str As String)
        Dim result As String = ""
        ' All state lives in fields and is reset here, so each call starts from the key alone, and
        ' calls on one instance must not overlap.
        si = 0
        x1a2 = 0
        i = 0
        For fois = 1 To 16
            cle(fois) = 0
        Next fois

        champ1 = key
        lngchamp1 = Len(champ1)
        For fois = 1 To lngchamp1  'Entrez la cle
            ' Slots past the key length stay zero.
            cle(fois) = Asc(Mid(champ1, fois, 1))
        Next fois

        champ1 = str
        lngchamp1 = Len(champ1)

        For fois = 1 To lngchamp1
            c = Asc(Mid(champ1, fois, 1))
            Assemble()
            If inter > 65535 Then inter = inter - 65536
            'XOR sur 2 bytes (il faudrait en fait un "mod inter")
            cfc = ((inter / 256 * 256) - (inter Mod 256)) / 256
            cfd = inter Mod 256
            For compte = 1 To 16  'modifier codage cle a chaque caractere
                ' Every later keystream byte depends on the preceding plaintext. decrypt does this
                ' after recovering c, which keeps both sides in step.
                cle(compte) = cle(compte) Xor c
            Next compte
            c = c Xor (cfc Xor cfd)
            ' Nibbles become letters: 60 gives d=3 and e=12, so "dm".
            d = ((c / 16 * 16) - (c Mod 16)) / 16
            e = c Mod 16
            result = result & Chr(97 + d)
            result = result & Chr(97 + e)
        Next fois
        encrypt = result
    End Function


    Public Function decrypt(ByVal str As String)
        Dim result As String = ""
        si = 0
        x1a2 = 0
        i = 0
        For fois = 1 To 16
            cle(fois) = 0
        Next fois
        champ1 = key
        lngchamp1 = Len(champ1)
        For fois = 1 To lngchamp1  'Entrez la cle
            cle(fois) = Asc(Mid(champ1, fois, 1))
        Next fois

        champ1 = str
        lngchamp1 = Len(champ1)

        For fois = 1 To lngchamp1
            'inverse des 3 dernieres operations sur la valeur du characatere c de la boucle precedente
            d = Asc(Mid(champ1, fois, 1))
            If d - 97 >= 0 Then
                d = d - 97
                If d >= 0 And d <= 15 Then d = d * 16
            End If
            ' Two letters are consumed per byte; with an odd length the last letter is read twice.
            If fois <> lngchamp1 Then
                fois = fois + 1
            End If
            e = Asc(Mid(champ1, fois, 1))
            If (e - 97) >= 0 Then
                e = e - 97
                If e >= 0 And e <= 15 Then c = d + e
            End If
            Assemble()
            If inter > 65535 Then inter = inter - 65536
            cfc = ((inter / 256 * 256) - (inter Mod 256)) / 256
            cfd = inter Mod 256
            c = c Xor (cfc Xor cfd)
            For compte = 1 To 16
                cle(compte) = cle(compte) Xor c
            Next compte
            result = result & Chr(c)
        Next fois
        decrypt = result
    End Function


    Private Sub Assemble()
        ' Each word chains the previous one with the next key pair: cle(1)=65, cle(2)=66 gives
        ' 16706.
        x1a0(0) = ((cle(1) * 256 + cle(2)) Mod 65536)
        code()
        inter = res
        x1a0(1) = (x1a0(0) Xor (cle(3) * 256 + cle(4)))
        code()
        inter = inter Xor res
        x1a0(2) = (x1a0(1) Xor (cle(5) * 256 + cle(6)))
        code()
        inter = inter Xor res
        x1a0(3) = (x1a0(2) Xor (cle(7) * 256 + cle(8)))
        code()
        inter = inter Xor res
        x1a0(4) = (x1a0(3) Xor (cle(9) * 256 + cle(10)))
        code()
        inter = inter Xor res
        x1a0(5) = (x1a0(4) Xor (cle(11) * 256 + cle(12)))
        code()
        inter = inter Xor res
        x1a0(6) = (x1a0(5) Xor (cle(13) * 256 + cle(14)))
        code()
        inter = inter Xor res
        x1a0(7) = (x1a0(6) Xor (cle(15) * 256 + cle(16)))
        code()
        inter = inter Xor res
        i = 0
    End Sub


    Private Sub code()
        ' Mixes word x1a0(i) using products reduced mod 65536, stores ax+1 back, returns ax Xor dx
        ' in res, and advances i.
        dx = (x1a2 + i) Mod 65536
        ax = x1a0(i)
        cx = 346
        bx = 20021
        tmp = ax
        ax = si
        si = tmp
        tmp = ax
        ax = dx
        dx = tmp
        If ax <> 0 Then ax = (ax * bx) Mod 65536
        tmp = ax
        ax = cx
        cx = tmp
        If ax <> 0 Then
            ax = (ax * si) Mod 65536
            cx = (ax + cx) Mod 65536
        End If
        tmp = ax
        ax = si
        si = tmp
        ax = (ax * bx) Mod 65536
        dx = (cx + dx) Mod 65536
        ax = ax + 1
        x1a2 = dx
        x1a0(i) = ax
        res = (ax Xor dx)
        i = i + 1
    End Sub

End Class
