Namespace LicenseMgr.ActivateKeys

    Public Class ActivateKey
        Private activateItem As ActivateModel

        Private publicKey As String = ""

        ''' <summary>
        ''' Lookup table with keys 0 to 30. VerifyKey uses an entry chosen by an id character's
        ''' position as the alphabet in which later license characters are located. Each key must be
        ''' added only once.
        ''' </summary>
        Private countryData As New Dictionary(Of Integer, String)

        ''' <summary>
        ''' v0 to v19 hold positions that Search found for the license characters in VerifyKey. They
        ''' keep their values between calls until CleanInitData resets them.
        ''' </summary>
        Private v0 As Integer
        Private v1 As Integer
        Private v2 As Integer
        Private v3 As Integer
        Private v4 As Integer
        Private v5 As Integer
        Private v6 As Integer
        Private v7 As Integer
        Private v8 As Integer
        Private v9 As Integer
        Private v10 As Integer
        Private v11 As Integer
        Private v12 As Integer
        Private v13 As Integer
        Private v14 As Integer
        Private v15 As Integer
        Private v16 As Integer
        Private v17 As Integer
        Private v18 As Integer
        Private v19 As Integer

        ''' <summary>
        ''' Strc0 to Strc19 each hold one character copied from the license code by Encode1. Strc20
        ''' to Strc22 hold the three lookup alphabets that VerifyKey picks for the current code.
        ''' </summary>
        Private Strc0 As String
        Private Strc1 As String
        Private Strc2 As String
        Private Strc3 As String
        Private Strc4 As String
        Private Strc5 As String
        Private Strc6 As String
        Private Strc7 As String
        Private Strc8 As String
        Private Strc9 As String
        Private Strc10 As String
        Private Strc11 As String
        Private Strc12 As String
        Private Strc13 As String
        Private Strc14 As String
        Private Strc15 As String
        Private Strc16 As String
        Private Strc17 As String
        Private Strc18 As String
        Private Strc19 As String
        Private Strc20 As String
        Private Strc21 As String
        Private Strc22 As String = ""

        ''' <summary>
        ''' Native tick counter, used only as the fallback seed in Rng.
        ''' </summary>
        Public Declare Function GetTickCount Lib "kernel32" () As Integer

        Public Sub New()
            InitCountryData()
        End Sub

        Public Sub New(activateItem As ActivateModel)
            Me.activateItem = activateItem
            InitCountryData()
        End Sub

        ''' <summary>
        ''' Fills keys 0 to 30. Dictionary.Add throws ArgumentException for an existing key, so this
        ''' runs once per instance, from the constructor.
        ''' </summary>
        Private Sub InitCountryData()
            publicKey = ""

            countryData.Add(0, "o")
            countryData.Add(1, "u")
            countryData.Add(2, "0")
            countryData.Add(3, "b")
            countryData.Add(4, "k")
            countryData.Add(5, "x")
            countryData.Add(6, "i")
            countryData.Add(7, "n")
            countryData.Add(8, "s")
            countryData.Add(9, "h")
            countryData.Add(10, "7")
            countryData.Add(11, "8")
            countryData.Add(12, "q")
            countryData.Add(13, "1")
            countryData.Add(14, "m")
            countryData.Add(15, "15")
            countryData.Add(16, "p")
            countryData.Add(17, "r")
            countryData.Add(18, "l")
            countryData.Add(19, "g")
            countryData.Add(20, "f")
            countryData.Add(21, "w")
            countryData.Add(22, "2")
            countryData.Add(23, "3")
            countryData.Add(24, "4")
            countryData.Add(25, "6")
            countryData.Add(26, "5")
            countryData.Add(27, "b")
            countryData.Add(28, "c")
            countryData.Add(29, "t")
            countryData.Add(30, "a")
        End Sub

        ''' <summary>
        ''' Returns a value in 0 to m-1, because Random.Next is never negative. For example, ra =
        ''' 100 and m = 31 gives 100 Mod 31 = 7. The generator is seeded from a new GUID's hash, or
        ''' from the tick count if that throws. m = 0 raises DivideByZeroException.
        ''' </summary>
        Private Function Rng(m As Integer) As Integer
            Dim ra, g As Integer
            ra = 0
            Try
                Dim newGuid As Guid = Guid.NewGuid()
                Dim rand As New Random(newGuid.GetHashCode())
                ra = rand.[Next]()
                Dim emptyGuid As Guid = Guid.Empty
            Catch ex As Exception
                Dim r As New Random(GetTickCount())
                ra = r.[Next]()
            End Try
            g = ra Mod m
            Return g
        End Function


        ''' <summary>
        ''' Draws values below ba until one has remainder r when divided by ax. With ba = 31, ax = 4
        ''' and r = 1, the accepted values are 1, 5, 9 and so on up to 29. If no value below ba has
        ''' that remainder, such as when r &gt;= ax, the loop never ends.
        ''' </summary>
        Private Function FindM(ba As Integer, ax As Integer, r As Integer) As Integer
            Dim rs, mt As Integer
            Dim ms As Boolean

            Do
                mt = Rng(ba)
                ms = mt Mod ax = r
            Loop While Not ms

            rs = mt
            Return rs
        End Function

        ''' <summary>
        ''' Linear scan of the first ed characters of str. It returns the index of the first exact,
        ''' case-sensitive match, or -1. str must have at least ed characters, or indexing throws.
        ''' </summary>
        Private Function Search(cd As Char, str As String, ed As Integer) As Integer
            Dim j As Integer
            Dim f As Integer, r As Integer
            Dim kseq As Boolean

            f = ed - 1
            For j = 0 To f
                kseq = str(j) = cd
                If kseq Then
                    r = j
                    Return r
                End If
            Next

            r = -1
            Return r
        End Function

        ''' <summary>
        ''' Returns the character at qc as a string when str is non-empty and qc is below rec.
        ''' Otherwise it returns the marker "-cj". A negative qc is not guarded.
        ''' </summary>
        Private Function Convert1(qc As Integer, str As String, rec As Integer) As String
            Dim _result As String
            Dim tmp As Char

            If Not String.IsNullOrEmpty(str) AndAlso qc < rec Then
                tmp = str(qc)
                _result = tmp.ToString()
            Else
                _result = "-cj"
            End If

            Return _result
        End Function

        Public Function GenerateKey(id1 As Char, id2 As Char) As String

        End Function

        ''' <summary>
        ''' Checks a 24-character code against two id characters. The first two code characters must
        ''' sit at fixed positions in alphabets chosen by id1 and id2. The third character chooses a
        ''' third alphabet. The positions of characters 0 to 15 form a checksum that the last four
        ''' characters must repeat. If every check passes, the licence fields are derived from those
        ''' positions.
        ''' </summary>
        Public Function VerifyKey(id1 As Char, id2 As Char, licenseCode As String) As KeyState

            Dim iShift As Integer
            Dim key As KeyState
            Dim k1 As Boolean, k2 As Boolean, ks1 As Boolean, ks2 As Boolean

            key = New KeyState()
            key.Valid = False

            k1 = String.IsNullOrEmpty(licenseCode)
            If k1 Then
                Return key
            End If

            ' Search compares characters exactly, so after uppercasing only entries that match the
            ' uppercased form can be found. The length is measured after Trim, so surrounding
            ' whitespace is tolerated.
            licenseCode = licenseCode.ToUpper().Trim()
            k2 = (licenseCode.Length <> 24)

            If k2 = True Then
                Return key
            End If

            ' Safe to index 24 positions only because the length check above has passed.
            Encode1(licenseCode)

            ' If a character is not found, Search returns -1, and the dictionary lookup throws
            ' KeyNotFoundException instead of returning an invalid key.
            v0 = Search(id1, publicKey, 31)
            Strc20 = countryData(v0)
            v0 = Search(Strc0(0), Strc20, 31)
            ' The first code character must be at index 0 of the alphabet chosen by id1.
            ks1 = (v0 <> 0)

            If ks1 Then
                Return key
            End If

            v1 = Search(id2, publicKey, 31)
            Strc21 = countryData(v1)
            v1 = Search(Strc1(0), Strc21, 31)
            ' The second code character must be at index 30 of the alphabet chosen by id2.
            ks2 = (v1 <> 30)

            If ks2 Then
                Return key
            End If

            v2 = Search(Strc2(0), publicKey, 31)
            Strc22 = countryData(v2)
            v3 = Search(Strc3(0), Strc21, 31)
            v4 = Search(Strc4(0), Strc20, 31)
            v5 = Search(Strc5(0), Strc20, 31)
            v6 = Search(Strc6(0), Strc20, 31)
            v7 = Search(Strc7(0), Strc21, 31)
            v8 = Search(Strc8(0), Strc21, 31)
            v9 = Search(Strc9(0), Strc22, 31)
            v10 = Search(Strc10(0), Strc22, 31)
            v11 = Search(Strc11(0), Strc22, 31)
            v12 = Search(Strc12(0), Strc22, 31)
            v13 = Search(Strc13(0), Strc22, 31)
            v14 = Search(Strc14(0), Strc22, 31)
            v15 = Search(Strc15(0), Strc22, 31)

            ' Worked example: v0 = 0, v1 = 30 and the other fourteen positions summing to 65 give
            ' a total of 95, and 95 Mod 31 = 2. Each of the last four characters must then be
            ' found at index 2 of its alphabet.
            iShift = (v0 + v1 + v2 + v3 + v4 + v5 + v6 + v7 + v8 + v9 + v10 + v11 + v12 + v13 + v14 + v15) Mod 31

            v16 = Search(Strc16(0), Strc20, 31)
            v17 = Search(Strc17(0), Strc21, 31)
            v18 = Search(Strc18(0), Strc22, 31)
            v19 = Search(Strc19(0), publicKey, 31)

            If Not (v16 = iShift AndAlso v17 = iShift AndAlso v18 = iShift AndAlso v19 = iShift) Then
                Return key
            End If

            ' Each field is reduced to a small range. For example, v5 = 23 gives Quota 3 and v6 =
            ' 20 gives Duration 2. A -1 position would yield negative values, because VB's Mod
            ' keeps the dividend's sign.
            key.Activiate = v3 Mod 4
            key.License = v4 Mod 5
            key.Quota = v5 Mod 10
            key.Duration = v6 Mod 9
            key.Timelimitation = v7 Mod 4
            key.Versiolimitation = v8 Mod 4
            key.Version1 = v9 Mod 10
            key.Version2 = v10 Mod 10
            key.Version3 = v11 Mod 10
            ' A v12 position from 0 to 30 maps to years 2017 to 2047. Month and Day take the raw
            ' positions without any range check.
            key.Year = v12 + 2017
            key.Month = v13
            key.Day = v14
            key.Valid = True

            Return key
        End Function

        ''' <summary>
        ''' VerifyKey stores its work in instance fields, so calls on one instance overwrite each
        ''' other's state. This resets every position and character field between uses.
        ''' </summary>
        Public Sub CleanInitData()
            v0 = 0
            v1 = 0
            v2 = 0
            v3 = 0
            v4 = 0
            v5 = 0
            v6 = 0
            v7 = 0
            v8 = 0
            v9 = 0
            v10 = 0
            v11 = 0
            v12 = 0
            v13 = 0
            v14 = 0
            v15 = 0
            v16 = 0
            v17 = 0
            v18 = 0
            v19 = 0

            Strc0 = ""
            Strc1 = ""
            Strc2 = ""
            Strc3 = ""
            Strc4 = ""
            Strc5 = ""
            Strc6 = ""
            Strc7 = ""
            Strc8 = ""
            Strc9 = ""
            Strc10 = ""
            Strc11 = ""
            Strc12 = ""
            Strc13 = ""
            Strc14 = ""
            Strc15 = ""
            Strc16 = ""
            Strc17 = ""
            Strc18 = ""
            Strc19 = ""
            Strc20 = ""
            Strc21 = ""
            Strc22 = ""
        End Sub

        ''' <summary>
        ''' Returns the single character at p as a string. A p beyond the code's end throws.
        ''' </summary>
        Private Function To2(code As String, p As Integer) As String
            Dim rss = code(p).ToString()

            Return rss
        End Function

        ''' <summary>
        ''' Copies positions 0-3, 5-8, 10-13, 15-18 and 20-23 into Strc0 to Strc19. Positions 4, 9,
        ''' 14 and 19 are never read.
        ''' </summary>
        Private Sub Encode1(code As String)
            Strc0 = To2(code, 0)
            Strc1 = To2(code, 1)
            Strc2 = To2(code, 2)
            Strc3 = To2(code, 3)
            Strc4 = To2(code, 5)
            Strc5 = To2(code, 6)
            Strc6 = To2(code, 7)
            Strc7 = To2(code, 8)
            Strc8 = To2(code, 10)
            Strc9 = To2(code, 11)
            Strc10 = To2(code, 12)
            Strc11 = To2(code, 13)
            Strc12 = To2(code, 15)
            Strc13 = To2(code, 16)
            Strc14 = To2(code, 17)
            Strc15 = To2(code, 18)
            Strc16 = To2(code, 20)
            Strc17 = To2(code, 21)
            Strc18 = To2(code, 22)
            Strc19 = To2(code, 23)
        End Sub

    End Class

End Namespace
