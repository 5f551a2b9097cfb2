''' <summary>
''' Provides reversible text scrambling and random key generation for the rest of the program.
''' EncryptString and DecryptString form a pair. Encrypting XORs the text against a key that
''' MakeXorKey repeats to the text's length inside StrXOR, then StrToHex turns each character into
''' two hex digits. Decrypting runs HexToStr and then the same XOR. XOR_Translate and
''' Numeric_Translate are separate two-way transforms that share no state with that pair. CreateKey
''' draws random keys from SecureRnd, and GenerateSequentialPassword steps a string to its successor
''' using ReverseString.
''' </summary>
Module modEncryption
    'xor with key to encrypt/(**decrypt--xor again!) string
    Public Function XOR_Translate(ByVal datastring As String, ByVal Code As String) As String
        ' An empty key is replaced by a built-in default so the Mod below never divides by zero.
        If Code = "" Then Code = "slifjlskdajfl"
        Dim i As Short
        Dim j As Short
        Dim temp1 As String = ""
        Dim start As Integer = 1
        Dim stopper As Short = Len(datastring)

        For i = start To stopper
            ' The key index is shifted by one. With a 3-character key, text positions 1, 2, 3 and
            ' 4 use key characters 2, 3, 1 and 2. A second call with the same key uses the same
            ' pairing, so it restores the input.
            j = CShort((i Mod Len(Code)) + 1)
            temp1 = temp1 & Chr(Asc(Mid(datastring, i, 1)) Xor Asc(Mid(Code, j, 1)))
        Next
        Return temp1
    End Function

    ''' <summary>
    ''' Encodes each character as its three-digit character code, or decodes such a string when
    ''' ShouldDecrypt is True. For example, "AB" becomes "065066" and back.
    ''' </summary>
    Public Function Numeric_Translate(ByVal datastring As String, Optional ByRef ShouldDecrypt As Boolean = False) As String
        Dim index As Integer
        Dim temp1 As Integer
        Dim newstring As String = ""

        index = 1
        If ShouldDecrypt Then
            ' Decoding reads three digits at a time from positions 1, 4, 7 and so on. A group that
            ' would start at the very last character is not read.
            Do While index < Len(datastring)
                temp1 = Val(Mid(datastring, index, 3))
                newstring = newstring & Chr(temp1)
                index = index + 3
            Loop
        Else
            For index = 1 To Len(datastring)
                temp1 = Asc(Mid(datastring, index, 1))
                ' Format pads each code to three digits, the fixed width the decode loop steps by.
                newstring = newstring & Format(temp1, "000")
            Next
        End If

        Return newstring
    End Function

    ''' <summary>
    ''' Returns the string that follows strLastPassword when it is treated as a number whose
    ''' rightmost character changes fastest, with carries moving leftward like an odometer.
    ''' </summary>
    Public Function GenerateSequentialPassword(ByVal strLastPassword As String, Optional ByVal AlphaOnly As Boolean = False) As String
        Dim strIncrementedPassword As String
        Dim strReversedPassword As String
        Dim intAsciiCharacter As Integer
        Dim intCurrentIndex As Integer

        ' Reversing puts the rightmost character at index 0, so a carry simply moves to the next
        ' index.
        strReversedPassword = ReverseString(strLastPassword)
        intCurrentIndex = 0
        ' Empty or all-whitespace input starts the sequence at "!".
        If strLastPassword.Trim.Length = 0 Then
            Return "!"
        End If
        If Trim(strLastPassword) = "" Then
            Return New String("!", Len(strLastPassword))
        End If

        Do While True
            ' Increment reversed string
            If intCurrentIndex >= Len(strReversedPassword) Then
                ' Once a carry runs past the last character, a new leading position opens. It
                ' starts from "!" and is incremented below, so it becomes the character after "!",
                ' or "0" when AlphaOnly is set.
                strIncrementedPassword = "!"
            Else
                strIncrementedPassword = strReversedPassword.Chars(intCurrentIndex)
            End If
            strIncrementedPassword = Chr(Asc(strIncrementedPassword) + 1)
            If AlphaOnly Then
                ' If only allowing alphanumeric** characters,
                ' Convert ascii characters between 0 and 47 to "0"
                ' Convert ascii characters greater than 57 to "A"
                intAsciiCharacter = Asc(strIncrementedPassword)
                ' Gaps jump to the start of the next range: after "9" comes "A", and after "Z"
                ' comes "a". Codes from 123 up become Chr(255), so the check below forces a carry.
                Select Case intAsciiCharacter
                    Case 0 To 47
                        strIncrementedPassword = "0"
                    Case 58 To 64
                        strIncrementedPassword = "A"
                    Case 91 To 96
                        strIncrementedPassword = "a"
                    Case 123 To 255
                        strIncrementedPassword = Chr(255)
                End Select
            End If
            ' Any code above 126 wraps this position to the lowest allowed character and carries
            ' into the next one. Without AlphaOnly, "a~" becomes "b!". With AlphaOnly, "zz" wraps
            ' both positions to "0" and opens a new one, giving "000".
            If Asc(strIncrementedPassword) > 126 Then
                If AlphaOnly Then
                    strIncrementedPassword = "0"
                Else
                    strIncrementedPassword = "!"
                End If
                ' Re-assemble reverse string and increment
                strReversedPassword = Left(strReversedPassword, intCurrentIndex) & strIncrementedPassword & Right(strReversedPassword, Len(strReversedPassword) - (intCurrentIndex + 1))
                intCurrentIndex = intCurrentIndex + 1
            Else
                Exit Do
            End If
        Loop
        ' The loop stops on the position that did not overflow. If that position is new it is
        ' appended; otherwise it replaces the old character.
        If intCurrentIndex >= Len(strReversedPassword) Then
            strReversedPassword = strReversedPassword & strIncrementedPassword
        Else
            strReversedPassword = Left(strReversedPassword, intCurrentIndex) & strIncrementedPassword & Right(strReversedPassword, Len(strReversedPassword) - (intCurrentIndex + 1))
        End If
        Return ReverseString(strReversedPassword)
    End Function

    ''' <summary>
    ''' Builds the reversed copy one character at a time from the end, so an empty string returns an
    ''' empty string.
    ''' </summary>
    Public Function ReverseString(ByVal InStr As String) As String
        Dim index As Integer
        Dim NewString As String = ""

        For index = InStr.Length - 1 To 0 Step -1
            NewString = NewString & InStr.Chars(index)
        Next
        Return NewString
    End Function

    'KeyType 0 = Alpha/Numeric
    'KeyType 1 = User Formatted (see Format documentation [How To Create Your Own Formats])
    '   N = Numeric Char 0 -> 9
    '   A = Alpha Char A -> Z
    '   ? = Alphanumeric
    Public Function CreateKey(Optional ByRef Length As Short = 5, Optional ByRef KeyType As Short = 0, Optional ByRef KeyFormat As String = "", Optional ByVal UpperAndLowercase As Boolean = True) As String
        ' Purpose:  Generate a random key of m characters in length
        ' Accepts:  length of Key, type of key (alphanumeric/special char format)
        ' Returns:  generated key m characters in length
        Dim CurrChar As String                      'Character Buffer
        Dim KeyBuffer As String
        Dim CurChr As Short                         'Random Character Buffer
        Dim p As Integer                            'Loop Counter
        Dim StopAt As Integer
        Dim Index As Integer

        ' With no format, only KeyType 0 assigns a result. Any other KeyType leaves the return
        ' value unassigned, so the function returns Nothing.
        If KeyFormat = "" Then
            If KeyType = 0 Then ' Alphanumeric
                'Lets Generate the string
                KeyBuffer = ""
                StopAt = Length
                For p = 1 To StopAt
                    'Pick a random character
                    CurChr = CShort(Int(SecureRnd() * 36))
                    ' Values 0 to 35 cover ten digits and 26 letters. Values 0 to 9 become digits,
                    ' and 10 to 35 map through Chr(55 + n) to "A" to "Z" or through Chr(87 + n) to
                    ' "a" to "z". For example, 12 gives "C" or "c".
                    If CurChr >= 0 And CurChr < 10 Then
                        'digit 0 -> 9
                        KeyBuffer = KeyBuffer & Format(CurChr, "0")
                    ElseIf CurChr < 37 Then
                        'alpha A-Z
                        If UpperAndLowercase Then
                            ' When mixing case, a second random draw picks upper or lower case
                            ' with equal odds.
                            If Int(SecureRnd() * 2) = 1 Then
                                KeyBuffer = KeyBuffer & Chr(55 + CurChr)
                            Else
                                KeyBuffer = KeyBuffer & Chr(87 + CurChr)
                            End If
                        Else
                            KeyBuffer = KeyBuffer & Chr(55 + CurChr)
                        End If
                    End If
                Next
                CreateKey = KeyBuffer
            End If
        Else
            'Create key as per user defined Format
            KeyFormat = UCase(KeyFormat)
            KeyBuffer = ""

            ' Each format character produces one output character, so "NNN-AAA" could give
            ' "482-QbX".
            For Index = 1 To Len(KeyFormat)
                CurrChar = Mid(KeyFormat, Index, 1)

                ' Matching is done on the uppercased format, so "n" and "a" behave like "N" and
                ' "A". Because KeyFormat is ByRef, the caller's variable also comes back
                ' uppercased.
                Select Case CurrChar
                    Case "N"        ' Numeric 0 - 9
                        CurChr = CShort(Int(SecureRnd() * 10))
                        If CurChr >= 0 And CurChr < 10 Then
                            ' digit 0 -> 9 only
                            KeyBuffer = KeyBuffer & Format(CurChr, "0")
                        End If

                    Case "A"        ' Alpha A - Z
                        CurChr = CShort(Int(SecureRnd() * 26))
                        If CurChr >= 0 And CurChr < 27 Then
                            ' alpha A->Z only
                            If UpperAndLowercase Then
                                If Int(SecureRnd() * 2) = 1 Then
                                    KeyBuffer = KeyBuffer & Chr(65 + CurChr)
                                Else
                                    KeyBuffer = KeyBuffer & Chr(97 + CurChr)
                                End If
                            Else
                                KeyBuffer = KeyBuffer & Chr(65 + CurChr)
                            End If
                        End If

                    Case "?"        ' Alphanumeric
                        CurChr = CShort(Int(SecureRnd() * 36))
                        If CurChr >= 0 And CurChr < 10 Then
                            ' digit 0 -> 9
                            KeyBuffer = KeyBuffer & Format(CurChr, "0")
                        ElseIf CurChr < 37 Then
                            ' alpha A-Z
                            If UpperAndLowercase Then
                                If Int(SecureRnd() * 2) = 1 Then
                                    KeyBuffer = KeyBuffer & Chr(55 + CurChr)
                                Else
                                    KeyBuffer = KeyBuffer & Chr(87 + CurChr)
                                End If
                            Else
                                KeyBuffer = KeyBuffer & Chr(55 + CurChr)
                            End If
                        End If

                    Case "~"        ' Special Character 32 - 47
                        ' Int of a value below 14 gives 0 to 13, so this yields codes 32 to 45.
                        CurChr = CShort(Int(SecureRnd() * 14) + 32)
                        KeyBuffer = KeyBuffer & Chr(CurChr)

                    Case "^"        ' Extended ASCII  127 -> 255
                        ' Yields codes 127 to 252.
                        CurChr = CShort(Int(SecureRnd() * 126) + 127)
                        KeyBuffer = KeyBuffer & Chr(CurChr)

                    Case "*"        ' ALL TYPES ASCII 32 -> 127 and 48 -> 122
                        ' One draw in three picks from codes 32 to 252; otherwise the code comes
                        ' from 48 to 121.
                        If Int(SecureRnd() * 3) = 1 Then
                            CurChr = CShort(Int(SecureRnd() * 221) + 32)
                        Else
                            CurChr = CShort(Int(SecureRnd() * 74) + 48)
                        End If
                        KeyBuffer = KeyBuffer & Chr(CurChr)

                    Case Else
                        ' Any other character is copied as it is, so separators and fixed text
                        ' stay in place.
                        KeyBuffer = KeyBuffer & CurrChar
                End Select
            Next
            CreateKey = KeyBuffer
        End If
    End Function

    'Allows you to encrypt a string given a key
    Public Function EncryptString(ByVal InString As String, ByVal PassKey As String) As String
        ' Nothing as input returns an empty string instead of reaching StrXOR.
        If InString Is Nothing Then Return ""
        ' The XOR output can hold non-printing characters. Hex encoding turns each one into two
        ' printable digits, so code 10 becomes "0A".
        Dim temp As String = StrXOR(InString, PassKey)
        Return StrToHex(temp)
    End Function

    'Decrypts a string given a key
    Public Function DecryptString(ByVal CryptedString As String, ByVal PassKey As String) As String
        ' Trailing whitespace is trimmed first so it does not decode into extra characters.
        Dim temp As String = HexToStr(CryptedString.TrimEnd)
        Return StrXOR(temp, PassKey)
    End Function

    ''' <summary>
    ''' Unlike XOR_Translate, character l of the value pairs with character l of the key. Applying
    ''' it twice with the same key restores the value.
    ''' </summary>
    Public Function StrXOR(ByRef StrValue As String, ByRef StrKey As String) As String
        ' Purpose:  To encrypt/decrypt a string with another string
        Dim l As Short
        Dim TempValue As String

        ' StrKey is ByRef, so the caller's key variable is replaced by the expanded key.
        ' EncryptString and DecryptString pass in their own ByVal parameter, so only that local
        ' copy changes.
        StrKey = MakeXorKey(StrKey, StrValue.Length)
        ' The buffer is preallocated to the input length so the Mid statement can overwrite one
        ' position at a time.
        TempValue = New String(Chr(0), Len(StrValue)) ' NULL Chr(0) is ok too!
        For l = 1 To Len(StrValue)
            Mid(TempValue, l, 1) = Chr(Asc(Mid(StrValue, l, 1)) Xor Asc(Mid(StrKey, l, 1)))
        Next l
        StrXOR = TempValue
    End Function

    Public Function MakeXorKey(ByVal strRoot As String, ByVal intLength As Integer) As String
        ' Purpose:  Generate xOr Key
        Dim strKey As String

        strKey = ""
        ' An empty root becomes one character so the loop below can grow the key and end.
        If strRoot = "" Then strRoot = Chr(0)
        ' Repeats the root until it reaches the requested length, then trims the excess. Root
        ' "abc" with length 7 becomes "abcabcabc" and then "abcabca". A length of 0 returns an
        ' empty key.
        Do While Len(strKey) < intLength
            strKey = strKey & strRoot
        Loop
        ' If the strKey is too long, just chop it
        If Len(strKey) > intLength Then
            strKey = strKey.Substring(0, intLength)
        End If

        Return strKey
    End Function

    Public Function HexToStr(ByRef Incoming As String) As String
        Dim ItemLength As Short
        Dim X As Short
        Dim CharValue As String
        Dim CharASCII As Char
        Dim NewString As String

        NewString = ""

        ItemLength = CShort(Len(Incoming))
        If ItemLength = 0 Then
            HexToStr = ""
            Exit Function
        End If

        ' Reads two hex digits per character, so "4142" becomes "AB". With an odd length, the last
        ' single digit is decoded on its own.
        For X = 1 To ItemLength Step 2
            CharValue = Mid(Incoming, X, 2)
            CharASCII = Chr(Val("&H" & CharValue))
            NewString = NewString & CharASCII
        Next
        HexToStr = NewString
    End Function

    Public Function StrToHex(ByRef Incoming As String) As String
        Dim ItemLength As Short
        Dim X As Short
        Dim CharValue As String
        Dim CharASCII As Char
        Dim NewString As String

        NewString = ""

        ItemLength = CShort(Len(Incoming))
        If ItemLength = 0 Then
            StrToHex = ""
            Exit Function
        End If

        For X = 1 To ItemLength
            CharASCII = Mid(Incoming, X, 1)
            CharValue = Hex(Asc(CharASCII))
            ' Codes below 16 get a leading zero, keeping two digits per character so HexToStr can
            ' split the text into fixed pairs.
            If Len(CharValue) = 1 Then CharValue = "0" & CharValue
            NewString = NewString & CharValue
        Next
        StrToHex = NewString
    End Function

    Private Function SecureRnd() As Double
        Dim bytes(7) As Byte
        Using rng As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
            rng.GetBytes(bytes)
        End Using
        ' Shifting the 64 random bits right by 11 keeps 53 bits, and dividing by 2^53 gives a
        ' value from 0 up to but not including 1. As a result, Int(SecureRnd() * n) yields 0 to n
        ' - 1.
        Return (BitConverter.ToUInt64(bytes, 0) >> 11) / 9007199254740992.0
    End Function
End Module
