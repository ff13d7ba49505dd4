''' <summary>
''' Provides three reversible character-substitution schemes driven by a twelve-hex-digit key that
''' is split into six byte values. Encriptar needs GeneraEncriptoKey to run first: that method fills
''' the 256-slot table mvarencripto and stores the key bytes in mvarKs, and Encriptar reads the
''' table in both directions even when it is given its own key. The Encriptar2/Desencriptar2 and
''' Encriptar1/Desencriptar1 pairs stand alone. Each of those encoders prepends a random lead
''' character whose code shifts every following character, modulo 256 in the first pair and within a
''' 62-symbol alphanumeric alphabet in the second, and each decoder reads that lead back.
''' </summary>
Public Class EncriptoClase
    ''' <summary>
    ''' Slot index is the value Encriptar computes and slot content is the character code it
    ''' outputs; -1 marks a free slot while the table is being built.
    ''' </summary>
    Dim mvarencripto(255) As Integer
    ''' <summary>
    ''' The six key bytes kept from GeneraEncriptoKey, which Encriptar uses when called without a
    ''' key.
    ''' </summary>
    Dim mvarKs(6) As Integer
    Private mvarkei As String
    Private mvarIniciada As Boolean

    Public Enum EnmdoEncriptar
        modoEncriptar
        modoDesencriptar
    End Enum

    ''' <summary>
    ''' Key bytes are parsed as hex pairs, so a key such as "203040506070" gives 32, 48, 64, 80, 96
    ''' and 112.
    ''' </summary>
    Public Sub GeneraEncriptoKey(ByVal Keyseed As String)

        Dim i As Integer, t As Integer, temp As Integer

        Dim tmpArr(6) As Integer


        ' Every slot starts free so the placement loop below can tell used slots from unused ones.
        For i = 0 To 255 : mvarencripto(i) = -1 : Next

        mvarKs(0) = CInt("&H" & Left(Keyseed, 2))
        mvarKs(1) = CInt("&H" & Mid(Keyseed, 3, 2))
        mvarKs(2) = CInt("&H" & Mid(Keyseed, 5, 2))
        mvarKs(3) = CInt("&H" & Mid(Keyseed, 7, 2))
        mvarKs(4) = CInt("&H" & Mid(Keyseed, 9, 2))
        mvarKs(5) = CInt("&H" & Right(Keyseed, 2))

        If mvarKs(0) = 0 Or mvarKs(0) = 1 Then
            Do While mvarKs(0) = 0 And mvarKs(0) = 1
                mvarKs(0) = mvarKs(0) + 1
                If mvarKs(0) > 255 Then mvarKs(0) = 2
            Loop
        End If

        If mvarKs(1) = 0 Or mvarKs(1) = 1 Or mvarKs(1) = mvarKs(0) Then
            Do While mvarKs(1) = 0 And mvarKs(1) = 1 And mvarKs(1) = mvarKs(0)
                mvarKs(1) = mvarKs(1) + 1
                If mvarKs(1) > 255 Then mvarKs(1) = 2
            Loop
        End If

        If mvarKs(2) = 0 Or mvarKs(2) = 1 Or mvarKs(2) = mvarKs(0) Or mvarKs(2) = mvarKs(1) Then
            Do While mvarKs(2) = 0 And mvarKs(2) = 1 And mvarKs(2) = mvarKs(0) And mvarKs(2) = mvarKs(1)
                mvarKs(2) = mvarKs(2) + 1
                If mvarKs(2) > 255 Then mvarKs(2) = 2
            Loop
        End If

        If mvarKs(3) = 0 Or mvarKs(3) = 1 Or mvarKs(3) = mvarKs(0) Or mvarKs(3) = mvarKs(1) Or mvarKs(3) = mvarKs(2) Then
            Do While mvarKs(3) = 0 And mvarKs(3) = 1 And mvarKs(3) = mvarKs(0) And mvarKs(3) = mvarKs(1) And mvarKs(3) = mvarKs(2)
                mvarKs(3) = mvarKs(3) + 1
                If mvarKs(3) > 255 Then mvarKs(3) = 2
            Loop
        End If

        If mvarKs(4) = 0 Or mvarKs(4) = 1 Or mvarKs(4) = mvarKs(0) Or mvarKs(4) = mvarKs(1) Or mvarKs(4) = mvarKs(2) Or mvarKs(4) = mvarKs(3) Then
            Do While mvarKs(4) = 0 And mvarKs(4) = 1 And mvarKs(4) = mvarKs(0) And mvarKs(4) = mvarKs(1) And mvarKs(4) = mvarKs(2) And mvarKs(4) = mvarKs(3)
                mvarKs(4) = mvarKs(4) + 1
                If mvarKs(4) > 255 Then mvarKs(4) = 2
            Loop
        End If

        If mvarKs(5) = 0 Or mvarKs(5) = 1 Or mvarKs(5) = mvarKs(0) Or mvarKs(5) = mvarKs(1) Or mvarKs(5) = mvarKs(2) Or mvarKs(5) = mvarKs(3) Or mvarKs(5) = mvarKs(4) Then
            Do While mvarKs(5) = 0 And mvarKs(5) = 1 And mvarKs(5) = mvarKs(0) And mvarKs(5) = mvarKs(1) And mvarKs(5) = mvarKs(2) And mvarKs(5) = mvarKs(3) And mvarKs(5) = mvarKs(4)
                mvarKs(5) = mvarKs(5) + 1
                If mvarKs(5) > 255 Then mvarKs(5) = 2
            Loop
        End If

        ' Slots 0 and 1 hold 10 and 13 (line feed and carriage return), and each key byte's slot
        ' holds that byte's own position, 0 to 5, which seeds six placement chains.
        mvarencripto(0) = 10
        mvarencripto(1) = 13
        mvarencripto(mvarKs(0)) = 0 : tmpArr(0) = mvarKs(0)
        mvarencripto(mvarKs(1)) = 1 : tmpArr(1) = mvarKs(1)
        mvarencripto(mvarKs(2)) = 2 : tmpArr(2) = mvarKs(2)
        mvarencripto(mvarKs(3)) = 3 : tmpArr(3) = mvarKs(3)
        mvarencripto(mvarKs(4)) = 4 : tmpArr(4) = mvarKs(4)
        mvarencripto(mvarKs(5)) = 5 : tmpArr(5) = mvarKs(5)
        ' Codes 6 to 255 are placed round-robin across the six chains. Each new slot is the
        ' chain's last slot plus the code stored there, minus 255 when past 255, then probed
        ' forward with wraparound to the next free slot. With the example key, code 6 on chain 0
        ' tries 32+0=32, finds it used and lands in 33, and code 7 on chain 1 tries 48+1=49.
        t = 0
        For i = 6 To 255
            ' Codes 10 and 13 already sit in slots 0 and 1, so they get no slot; the chain simply
            ' continues from slot 10 or 13 on its next turn.
            If i <> 10 And i <> 13 Then
                temp = tmpArr(t) + mvarencripto(tmpArr(t))
                If temp > 255 Then temp = temp - 255
                If mvarencripto(temp) > -1 Then
                    Do While mvarencripto(temp) <> -1
                        If temp = 255 Then temp = -1
                        temp = temp + 1
                    Loop
                End If
                mvarencripto(temp) = i
                tmpArr(t) = temp
            ElseIf i = 10 Then
                tmpArr(t) = 10
            Else
                tmpArr(t) = 13
            End If

            t = t + 1
            If t > 5 Then
                t = 0
            End If
        Next

    End Sub

    ''' <summary>
    ''' Output is the lead character followed by one character per input character, computed as
    ''' (lead code + key byte) mod 256 plus the input code, mod 256, with key bytes used in order 0
    ''' to 5 and then repeating.
    ''' </summary>
    Public Function Encriptar2(ByVal sOrigen As String, ByVal seKey As String)
        Dim Xx As Integer
        Dim LlEn As Integer, suma As Integer
        Dim PAsc As String, resu As String
        Dim tmp_Key(6) As String
        Dim cOri, az, LlKey, ascini As Integer
        Dim aKey(6) As Integer
        Randomize(Now.Millisecond)
        ' The lead code comes from the last three characters of the Rnd value's text, and is
        ' lowered by 63 at a time until it is at most 122.
        az = Right(Rnd(), 3)
        Do While az < 0
            az = Right(Rnd(), 3)
        Loop
        Do While az > 122
            az = az - 63
        Loop
        PAsc = Chr(az)
        ' Pairs 0 to 4 take two characters each, while the sixth takes everything from position 11
        ' on, so a 12-digit key yields six bytes.
        tmp_Key(0) = Left(seKey, 2)
        tmp_Key(1) = Mid(seKey, 3, 2)
        tmp_Key(2) = Mid(seKey, 5, 2)
        tmp_Key(3) = Mid(seKey, 7, 2)
        tmp_Key(4) = Mid(seKey, 9, 2)
        tmp_Key(5) = Mid(seKey, 11)
        aKey(0) = CInt("&H" & tmp_Key(0))
        aKey(1) = CInt("&H" & tmp_Key(1))
        aKey(2) = CInt("&H" & tmp_Key(2))
        aKey(3) = CInt("&H" & tmp_Key(3))
        aKey(4) = CInt("&H" & tmp_Key(4))
        aKey(5) = CInt("&H" & tmp_Key(5))
        resu = PAsc
        LlKey = Len(sOrigen)
        LlEn = 0
        ascini = Asc(PAsc)
        For Xx = 1 To LlKey
            cOri = Asc(Mid(sOrigen, Xx, 1))
            ' For example, lead 100, key byte 48 and 'A' (65) give 148 and then 213, so Chr(213)
            ' is appended; Desencriptar2 subtracts 48 and 100 to get 65 back.
            suma = ascini + aKey(LlEn)
            If suma > 255 Then
                suma = suma - 256
            End If
            suma = suma + cOri
            If suma > 255 Then
                suma = suma - 256
            End If
            LlEn = LlEn + 1
            If LlEn = 6 Then
                LlEn = 0
            End If
            ascini = az
            resu = resu & Chr(suma)
        Next
        Return resu
    End Function

    ''' <summary>
    ''' Reverses Encriptar2. The first character supplies the offset, and each later character has
    ''' its key byte and then the offset subtracted, adding 256 whenever a step goes negative; the
    ''' key index advances exactly as in the encoder.
    ''' </summary>
    Public Function Desencriptar2(ByVal sOrigen As String, ByVal seKey As String)
        Dim Xx As Integer
        Dim LlEn As Integer
        Dim PAsc As String, resu As String = ""
        Dim tmp_Key(6) As String
        Dim cOri, result, LlKey As Integer
        Dim aKey(6) As Integer, ascini As Integer
        Dim corr As Integer
        ascini = Asc(Mid(sOrigen, 1, 1))
        PAsc = Chr(ascini)
        tmp_Key(0) = Left(seKey, 2)
        tmp_Key(1) = Mid(seKey, 3, 2)
        tmp_Key(2) = Mid(seKey, 5, 2)
        tmp_Key(3) = Mid(seKey, 7, 2)
        tmp_Key(4) = Mid(seKey, 9, 2)
        tmp_Key(5) = Mid(seKey, 11)
        aKey(0) = CInt("&H" & tmp_Key(0))
        aKey(1) = CInt("&H" & tmp_Key(1))
        aKey(2) = CInt("&H" & tmp_Key(2))
        aKey(3) = CInt("&H" & tmp_Key(3))
        aKey(4) = CInt("&H" & tmp_Key(4))
        aKey(5) = CInt("&H" & tmp_Key(5))
        LlKey = sOrigen.Length
        LlEn = 0
        ascini = ascini
        For Xx = 2 To LlKey
            cOri = Asc(Mid(sOrigen, Xx, 1))
            corr = cOri - aKey(LlEn)
            If corr < 0 Then
                corr = corr + 256
            End If
            corr = corr - ascini
            If corr < 0 Then
                corr = corr + 256
            End If
            LlEn = LlEn + 1
            If LlEn = 6 Then
                LlEn = 0
            End If
            ascini = ascini
            resu = resu & Chr(corr)

        Next
        result = cOri - aKey(LlEn)
        If result < 0 Then
            result = result + 255
        End If
        Return resu
    End Function

    ''' <summary>
    ''' Works like Encriptar2 but over the 62 symbols held in Acar. Only characters found in Acar
    ''' are shifted, by (lead index + key byte) mod 62 plus their own index, mod 62, and only they
    ''' advance the key position; every other character is copied unchanged.
    ''' </summary>
    Public Function Encriptar1(ByVal sOrigen As String, ByVal seKey As String)
        Dim Xx As Integer
        Dim LlEn As Integer
        Dim PAsc As String
        Dim tmp_Key(6) As String
        Dim cOri, az, LlKey As Integer
        Dim Acar(62) As Integer
        Dim ChrTra As String
        Dim aKey(6) As Integer
        Dim CaracDis As Integer, PosKey As Integer, CodigoXor As Integer, cTraxn As Integer
        tmp_Key(0) = Left(seKey, 2)
        tmp_Key(1) = Mid(seKey, 3, 2)
        tmp_Key(2) = Mid(seKey, 5, 2)
        tmp_Key(3) = Mid(seKey, 7, 2)
        tmp_Key(4) = Mid(seKey, 9, 2)
        tmp_Key(5) = Mid(seKey, 11)
        aKey(0) = CInt("&H" & tmp_Key(0))
        ' Key bytes are brought into 0..61 by repeatedly subtracting 62; for example, 0x41 (65)
        ' becomes 3.
        Do While aKey(0) > 61
            aKey(0) = aKey(0) - 62
        Loop
        aKey(1) = CInt("&H" & tmp_Key(1))
        Do While aKey(1) > 61
            aKey(1) = aKey(1) - 62
        Loop
        aKey(2) = CInt("&H" & tmp_Key(2))
        Do While aKey(2) > 61
            aKey(2) = aKey(2) - 62
        Loop
        aKey(3) = CInt("&H" & tmp_Key(3))
        Do While aKey(3) > 61
            aKey(3) = aKey(3) - 62
        Loop
        aKey(4) = CInt("&H" & tmp_Key(4))
        Do While aKey(4) > 61
            aKey(4) = aKey(4) - 62
        Loop
        aKey(5) = CInt("&H" & tmp_Key(5))
        Do While aKey(5) > 61
            aKey(5) = aKey(5) - 62
        Loop
        '------------------------------------------------------------
        For Xx = 0 To 9
            Acar(Xx) = Xx + 48
            '(Chr(48) - Chr(57)) numeros
        Next
        For Xx = 10 To 35
            Acar(Xx) = Xx + 55
            '(Chr(65) - Chr(90)) En Mayusculas
        Next
        For Xx = 36 To 61
            Acar(Xx) = Xx + 61
            '(Chr(97) - Chr(122)) En Minusculas
        Next
' az is lowered by 30 at a time until it is at most 61, and redrawn while posArr cannot find it as
' a code in Acar.
reintentar:
        Randomize(Now.Millisecond)
        az = Right(Rnd(), 3)
        Do While az < 0
            az = Right(Rnd(), 3)
        Loop
        Do While az > 61
            az = az - 30
        Loop
        PosKey = posArr(Acar, az)
        If PosKey = -1 Then
            GoTo reintentar
        End If

        ' The lead character is Acar(az), and looking its code up again makes CodigoXor equal to
        ' az, the index that shifts every following character.
        PAsc = Chr(Acar(az))
        ChrTra = PAsc
        LlKey = Len(sOrigen)
        LlEn = 0

        cTraxn = Asc(PAsc)
        PosKey = posArr(Acar, cTraxn)

        CodigoXor = PosKey
        For Xx = 1 To LlKey
            cOri = Asc(Mid(sOrigen, Xx, 1))
            CaracDis = posArr(Acar, cOri)
            If CaracDis > -1 Then
                ' For example, lead index 50 (the character 'o'), key byte 3 and 'b' (index 37)
                ' give 50+3=53, then 53+37=90, then 90-62=28, so Acar(28), 'S', is appended.
                cTraxn = CodigoXor + aKey(LlEn)
                If cTraxn > 61 Then
                    cTraxn = cTraxn - 62
                End If
                cTraxn = cTraxn + CaracDis
                If cTraxn > 61 Then
                    cTraxn = cTraxn - 62
                End If
                PosKey = cTraxn
                ChrTra = ChrTra & Chr(Acar(cTraxn))
                LlEn = LlEn + 1
                If LlEn = 6 Then
                    LlEn = 0
                End If
            Else
                ' Characters outside the alphabet pass through and leave the key position where it
                ' is, which Desencriptar1 mirrors.
                cTraxn = cOri
                ChrTra = ChrTra & Chr(cOri)
            End If
            CaracDis = -1
            cTraxn = az
        Next
        Return ChrTra
    End Function

    ''' <summary>
    ''' Reverses Encriptar1. The index of the first character in Acar is the shift, and each later
    ''' alphabet character has its key byte and then that shift subtracted modulo 62; in the
    ''' example, 'S' (28) minus 3 is 25, minus 50 is -25, plus 62 is 37, giving 'b'.
    ''' </summary>
    Public Function Desencriptar1(ByVal sOrigen As String, ByVal seKey As String)
        Dim Xx As Integer
        Dim LlEn As Integer
        Dim PAsc As String, ChrTra As String
        Dim tmp_Key(6) As String
        Dim cOri, cTraxn, LlKey As Integer
        Dim aKey(6) As Integer
        Dim CaracDis As Integer, PosKey As Integer, CodigoXor As Integer
        Dim Acar(62) As Integer
        tmp_Key(0) = Left(seKey, 2)
        tmp_Key(1) = Mid(seKey, 3, 2)
        tmp_Key(2) = Mid(seKey, 5, 2)
        tmp_Key(3) = Mid(seKey, 7, 2)
        tmp_Key(4) = Mid(seKey, 9, 2)
        tmp_Key(5) = Mid(seKey, 11)
        aKey(0) = CInt("&H" & tmp_Key(0))
        Do While aKey(0) > 61
            aKey(0) = aKey(0) - 62
        Loop
        aKey(1) = CInt("&H" & tmp_Key(1))
        Do While aKey(1) > 61
            aKey(1) = aKey(1) - 62
        Loop
        aKey(2) = CInt("&H" & tmp_Key(2))
        Do While aKey(2) > 61
            aKey(2) = aKey(2) - 62
        Loop
        aKey(3) = CInt("&H" & tmp_Key(3))
        Do While aKey(3) > 61
            aKey(3) = aKey(3) - 62
        Loop
        aKey(4) = CInt("&H" & tmp_Key(4))
        Do While aKey(4) > 61
            aKey(4) = aKey(4) - 62
        Loop
        aKey(5) = CInt("&H" & tmp_Key(5))
        Do While aKey(5) > 61
            aKey(5) = aKey(5) - 62
        Loop
        '------------------------------------------------------------
        For Xx = 0 To 9
            Acar(Xx) = Xx + 48
            '(Chr(48) - Chr(57)) numeros
        Next
        For Xx = 10 To 35
            Acar(Xx) = Xx + 55
            '(Chr(65) - Chr(90)) En Mayusculas
        Next
        For Xx = 36 To 61
            Acar(Xx) = Xx + 61
            '(Chr(97) - Chr(122)) En Minusculas
        Next

        ' The lead character is expected to be one of Acar's symbols; if posArr returns -1, the
        ' Acar(PosKey) lookup throws.
        cOri = Asc(Mid(sOrigen, 1, 1))
        PosKey = posArr(Acar, cOri)
        CodigoXor = PosKey
        PAsc = Chr(Acar(PosKey))
        ChrTra = ""
        LlKey = Len(sOrigen)
        LlEn = 0
        For Xx = 2 To LlKey
            cOri = Asc(Mid(sOrigen, Xx, 1))
            CaracDis = posArr(Acar, cOri)
            ' Non-alphabet characters are copied and do not advance LlEn, which keeps key
            ' positions aligned with the encoder.
            If CaracDis > -1 Then
                cTraxn = CaracDis - aKey(LlEn)
                If cTraxn < 0 Then
                    cTraxn = cTraxn + 62
                End If
                cTraxn = cTraxn - CodigoXor
                If cTraxn < 0 Then
                    cTraxn = cTraxn + 62
                End If
                ChrTra = ChrTra & Chr(Acar(cTraxn))
                LlEn = LlEn + 1
                If LlEn = 6 Then
                    LlEn = 0
                End If
            Else
                cTraxn = cOri
                ChrTra = ChrTra & Chr(cOri)
            End If
            cTraxn = cOri
        Next
        Return ChrTra
    End Function

    ''' <summary>
    ''' Linear search that returns the first index whose value equals vComp, or -1 if there is none;
    ''' it checks through UBound inclusive.
    ''' </summary>
    Private Function posArr(ByVal Arre() As Integer, ByVal vComp As Integer) As Integer
        Dim i As Integer
        Dim Retorno As Integer = -1
        For i = 0 To UBound(Arre)
            If Arre(i) = vComp Then
                Retorno = i
                Exit For
            End If
        Next
        Return Retorno
    End Function

    ''' <summary>
    ''' Encodes (the default) or decodes through the mvarencripto table. With seKey empty it uses
    ''' the bytes stored by GeneraEncriptoKey, otherwise it parses seKey the same way. Each output
    ''' depends on the key byte at the current position, the plain character last seen at that
    ''' position and the previous encoded character, so decoding must process the whole string in
    ''' order.
    ''' </summary>
    Public Function Encriptar(ByVal sOrigen As String, Optional ByVal modo As EnmdoEncriptar = EnmdoEncriptar.modoEncriptar, Optional ByVal seKey As String = "")
        Dim caracter As String
        Dim valorcar As Integer, ValorOri As Integer
        Dim i As Long, j As Long, aKeys(6) As Integer, temp As Integer
        Dim iPos As Integer
        Dim tmpArr(6) As Integer
        Encriptar = ""

        If seKey = "" Then
            For i = 0 To 5 : aKeys(i) = mvarKs(i) : Next
        Else
            aKeys(0) = CInt("&H" & Left(seKey, 2))
            aKeys(1) = CInt("&H" & Mid(seKey, 3, 2))
            aKeys(2) = CInt("&H" & Mid(seKey, 5, 2))
            aKeys(3) = CInt("&H" & Mid(seKey, 7, 2))
            aKeys(4) = CInt("&H" & Mid(seKey, 9, 2))
            aKeys(5) = CInt("&H" & Right(seKey, 2))


            If aKeys(0) = 0 Or aKeys(0) = 1 Then
                Do While aKeys(0) = 0 And aKeys(0) = 1
                    aKeys(0) = aKeys(0) + 1
                    If aKeys(0) > 255 Then aKeys(0) = 2
                Loop
            End If

            If aKeys(1) = 0 Or aKeys(1) = 1 Or aKeys(1) = aKeys(0) Then
                Do While aKeys(1) = 0 And aKeys(1) = 1 And aKeys(1) = aKeys(0)
                    aKeys(1) = aKeys(1) + 1
                    If aKeys(1) > 255 Then aKeys(1) = 2
                Loop
            End If

            If aKeys(2) = 0 Or aKeys(2) = 1 Or aKeys(2) = aKeys(0) Or aKeys(2) = aKeys(1) Then
                Do While aKeys(2) = 0 And aKeys(2) = 1 And aKeys(2) = aKeys(0) And aKeys(2) = aKeys(1)
                    aKeys(2) = aKeys(2) + 1
                    If aKeys(2) > 255 Then aKeys(2) = 2
                Loop
            End If

            If aKeys(3) = 0 Or aKeys(3) = 1 Or aKeys(3) = aKeys(0) Or aKeys(3) = aKeys(1) Or aKeys(3) = aKeys(2) Then
                Do While aKeys(3) = 0 And aKeys(3) = 1 And aKeys(3) = aKeys(0) And aKeys(3) = aKeys(1) And _
                aKeys(3) = aKeys(2)
                    aKeys(3) = aKeys(3) + 1
                    If aKeys(3) > 255 Then aKeys(3) = 2
                Loop
            End If

            If aKeys(4) = 0 Or aKeys(4) = 1 Or aKeys(4) = aKeys(0) Or aKeys(4) = aKeys(1) Or aKeys(4) = aKeys(2) Or aKeys(4) = aKeys(3) Then
                Do While aKeys(4) = 0 And aKeys(4) = 1 And aKeys(4) = aKeys(0) And aKeys(4) = aKeys(1) And _
                aKeys(4) = aKeys(2) And aKeys(4) = aKeys(3)
                    aKeys(4) = aKeys(4) + 1
                    If aKeys(4) > 255 Then aKeys(4) = 2
                Loop
            End If

            If aKeys(5) = 0 Or aKeys(5) = 1 Or aKeys(5) = aKeys(0) Or aKeys(5) = aKeys(1) Or aKeys(5) = aKeys(2) Or aKeys(5) = aKeys(3) Or aKeys(5) = aKeys(4) Then
                Do While aKeys(5) = 0 And aKeys(5) = 1 And aKeys(5) = aKeys(0) And aKeys(5) = aKeys(1) And _
                aKeys(5) = aKeys(2) And aKeys(5) = aKeys(3) And aKeys(5) = aKeys(4)
                    aKeys(5) = aKeys(5) + 1
                    If aKeys(5) > 255 Then aKeys(5) = 2
                Loop
            End If
        End If

        For i = 0 To 2 : tmpArr(i) = 0 : Next

        iPos = 0
        ' Sums above 255 fold back by 253, checked twice after each addition, so 200+100=300
        ' becomes 47. For example, key byte 32 and 'A' (65) at the start give 97, so the output is
        ' Chr(mvarencripto(97)).
        If modo = EnmdoEncriptar.modoEncriptar Then
            For i = 1 To Len(sOrigen)
                caracter = Mid$(sOrigen, i, 1)
                valorcar = Asc(caracter)
                temp = aKeys(iPos) + valorcar

                If temp > 255 Then
                    temp = temp - 253
                End If

                If temp > 255 Then
                    temp = temp - 253
                End If

                temp = temp + tmpArr(iPos)
                If temp > 255 Then
                    temp = temp - 253
                End If

                If temp > 255 Then
                    temp = temp - 253
                End If

                temp = temp + ValorOri
                If temp > 255 Then
                    temp = temp - 253
                End If

                If temp > 255 Then
                    temp = temp - 253
                End If

                ValorOri = mvarencripto(temp)
                ' Remembering the plain character for each key position and the last output chains
                ' every character to the ones before it.
                tmpArr(iPos) = valorcar

                Encriptar = Encriptar & (Chr(mvarencripto(temp)))
                iPos = iPos + 1
                If iPos > 5 Then
                    iPos = 0
                End If

            Next
        Else
            ValorOri = 0
            For i = 1 To Len(sOrigen)
                caracter = Mid$(sOrigen, i, 1)
                valorcar = Asc(caracter)
                j = 0
                ' Inverse lookup: j is the slot whose content is the input code, and the search
                ' assumes every input code occurs in the table.
                Do While mvarencripto(j) <> valorcar
                    j = j + 1
                Loop

                ' Undoes the encoder in reverse order, subtracting the previous encoded code, the
                ' last recovered character at this key position and then the key byte, adding 253
                ' when a step goes negative; in the example, j=97 gives 97-0-0-32=65, 'A'.
                temp = j - ValorOri
                If temp < 0 Then
                    temp = temp + 253
                End If

                If temp < 0 Then
                    temp = temp + 253
                End If

                temp = temp - tmpArr(iPos)
                If temp < 0 Then
                    temp = temp + 253
                End If

                If temp < 0 Then
                    temp = temp + 253
                End If

                temp = temp - aKeys(iPos)
                If temp < 0 Then
                    temp = temp + 253
                End If

                If temp < 0 Then
                    temp = temp + 253
                End If

                tmpArr(iPos) = temp
                ValorOri = valorcar

                Encriptar = Encriptar & (Chr(temp))

                iPos = iPos + 1
                If iPos > 5 Then
                    iPos = 0
                End If

            Next

        End If

        Return Encriptar

    End Function
End Class
