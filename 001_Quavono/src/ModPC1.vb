'********************************************************************
' Cryptage / décryptage symétrique d'une chaîne par l'algorithme PC1
' (chiffrement par flot, clef de 128 bits = 16 premiers octets de la clef)
' Le texte crypté est rendu en hexadécimal (2 caractères par octet)
'********************************************************************
Module ModPC1

    ''' <summary>
    ''' Holds all cipher state for one call. Each PC1Crypt or PC1Decrypt builds its own instance, so
    ''' separate calls never share a stream position.
    ''' </summary>
    Private Class PC1State
        Public x1a0(7) As Long
        Public cle(15) As Long
        Public x1a2 As Long
        Public si As Long
        Public inter As Long
        Public res As Long
        Public i As Integer
    End Class

    Private Function NewState(key As String) As PC1State
        Dim s As New PC1State
        ' A null key counts as empty. Only the first 16 UTF-8 bytes are used, and slots beyond the
        ' key's length keep their initial 0.
        Dim kb() As Byte = System.Text.Encoding.UTF8.GetBytes(If(key, ""))
        For k As Integer = 0 To 15
            If k < kb.Length Then s.cle(k) = kb(k)
        Next
        Return s
    End Function

    ''' <summary>
    ''' Runs one 16-bit step on slot s.i, then advances i. Every value is masked to 16 bits, so a
    ''' product of two of them still fits in Long. x1a2 and si carry over into the next step and the
    ''' next byte.
    ''' </summary>
    Private Sub Code(s As PC1State)
        Dim ax, bx, cx, dx, tmp As Long
        dx = (s.x1a2 + s.i) And &HFFFF&
        ax = s.x1a0(s.i)
        cx = &H15A&
        bx = &H4E35&
        tmp = ax : ax = s.si : s.si = tmp
        tmp = ax : ax = dx : dx = tmp
        ' Skipping the multiply when ax is 0 gives the same value the multiply would.
        If ax <> 0 Then ax = (ax * bx) And &HFFFF&
        tmp = ax : ax = cx : cx = tmp
        If ax <> 0 Then
            ax = (ax * s.si) And &HFFFF&
            cx = (ax + cx) And &HFFFF&
        End If
        tmp = ax : ax = s.si : s.si = tmp
        ax = (ax * bx) And &HFFFF&
        dx = (cx + dx) And &HFFFF&
        ax = (ax + 1) And &HFFFF&
        s.x1a2 = dx
        s.x1a0(s.i) = ax
        s.res = ax Xor dx
        s.i += 1
    End Sub

    Private Sub Assemble(s As PC1State)
        s.i = 0
        ' Key bytes pair into 16-bit words, e.g. cle(0)=&H41 and cle(1)=&H42 give &H4142. Each
        ' later word is XORed with the previous slot after Code has rewritten it.
        s.x1a0(0) = s.cle(0) * 256 + s.cle(1)
        Code(s)
        s.inter = s.res
        For k As Integer = 1 To 7
            s.x1a0(k) = s.x1a0(k - 1) Xor (s.cle(2 * k) * 256 + s.cle(2 * k + 1))
            Code(s)
            s.inter = s.inter Xor s.res
        Next
        s.i = 0
    End Sub

    ' Octet de flot : chaque octet clair est ensuite mêlé à la clef
    Private Function KeyByte(s As PC1State) As Long
        Assemble(s)
        ' Folds the 16-bit accumulator into one byte, e.g. inter &H1234 gives &H12 Xor &H34 =
        ' &H26.
        Return ((s.inter >> 8) Xor (s.inter And &HFF&)) And &HFF&
    End Function

    Private Sub MixKey(s As PC1State, c As Long)
        For compte As Integer = 0 To 15
            s.cle(compte) = s.cle(compte) Xor c
        Next
    End Sub

    Public Function PC1Crypt(sText As String, sKey As String) As String
        Dim s As PC1State = NewState(sKey)
        Dim sb As New System.Text.StringBuilder
        For Each b As Byte In System.Text.Encoding.UTF8.GetBytes(If(sText, ""))
            Dim kc As Long = KeyByte(s)
            ' This must come after KeyByte. The plain byte is XORed into every key byte, so each
            ' later keystream byte depends on all earlier plaintext.
            MixKey(s, b)
            sb.Append(CByte(b Xor kc).ToString("X2"))
        Next
        Return sb.ToString
    End Function

    ' Un texte qui n'est pas de l'hexadécimal produit par PC1Crypt donne "" ; le texte peut être
    ' donné entre < et > (fichier .pgweb, SYS_BASE.B_PARENT_EMAIL des bases décentralisées)
    Public Function PC1Decrypt(sText As String, sKey As String) As String
        If sText Like "<*>" Then sText = Mid(sText, 2, Len(sText) - 2)
        If sText Is Nothing OrElse sText.Length Mod 2 <> 0 Then Return ""
        Dim s As PC1State = NewState(sKey)
        Dim bytes(sText.Length \ 2 - 1) As Byte
        For n As Integer = 0 To bytes.Length - 1
            Dim b As Byte
            ' Any pair that is not hex aborts with "" rather than returning a partial result.
            If Not Byte.TryParse(sText.Substring(2 * n, 2), Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.InvariantCulture, b) Then Return ""
            Dim c As Long = b Xor KeyByte(s)
            ' The recovered plain byte is mixed in, mirroring PC1Crypt, so both sides keep the
            ' same key state.
            MixKey(s, c)
            bytes(n) = CByte(c)
        Next
        Return System.Text.Encoding.UTF8.GetString(bytes)
    End Function

End Module
