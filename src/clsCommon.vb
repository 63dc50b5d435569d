''' <summary>
''' Serializable helper that keeps one Random in cRandom, shared by the dice methods and ShuffleArr,
''' alongside stateless checksum, encoding, byte-order and placeholder-formatting routines.
''' </summary>
<Serializable()> _
Public Class clsCommon
    Public Enum STR_CODE
        ''' <summary>
        ''' 932 is the Windows code page number for Shift_JIS, passed to Encoding.GetEncoding by
        ''' Str2Byte and Byte2Str.
        ''' </summary>
        SHIFT_JIS = 932
    End Enum

    Public cRandom As Random

    Public Sub New()
        cRandom = New Random
    End Sub

    ''' <summary>
    ''' Random.Next(side) yields 0 to side-1, so adding 1 gives 1 to side inclusive; a side below 1
    ''' returns 0 instead of throwing.
    ''' </summary>
    Public Function ShakeDice(ByVal side As Integer) As Integer
        If (side < 1) Then Return 0
        Return cRandom.Next(side) + 1
    End Function

    ''' <summary>
    ''' Sums one ShakeDice per die, so side 6 with 3 dice ranges 3 to 18; zero or negative side or
    ''' count returns 0.
    ''' </summary>
    Public Function DiceSum(ByVal side As Integer, ByVal dices As Integer) As Integer
        Dim iSum As Integer = 0

        If (dices <= 0 Or side <= 0) Then Return iSum

        For i As Integer = 1 To dices
            iSum += ShakeDice(side)
        Next

        Return iSum
    End Function

    ''' <summary>
    ''' Rolls the dice and returns True when any face comes up at least iMinimum times; e.g. side 6,
    ''' dices 3, min 5 clamps iMinimum to 3, so only a triple passes.
    ''' </summary>
    Public Function DiceEqual(ByVal side As Integer, ByVal dices As Integer, ByVal min As Integer) As Boolean
        Dim i As Integer
        Dim iNumber As Integer
        Dim iTheMax As Integer = 0
        Dim iDice() As Integer
        Dim iMinimum As Integer = min
        '前半 ２個以上ないと意味がない
        If (side < 1) Then Return False
        ' Fewer than two dice, or a min below 2, cannot fail, so True is returned without rolling.
        If (dices < 2) Then Return True
        If (min > dices) Then
            iMinimum = dices
        ElseIf min < 2 Then
            Return True
        End If
        ' Slots 1 to side count each face; slot 0 stays unused because ShakeDice returns at least
        ' 1 here.
        ReDim iDice(side)
        For i = 1 To side
            iDice(i) = 0
        Next
        For i = 1 To dices
            iNumber = ShakeDice(side)
            iDice(iNumber) += 1
        Next
        iTheMax = 0
        For i = 1 To side
            If iDice(i) > iTheMax Then iTheMax = iDice(i)
        Next
        If iTheMax >= iMinimum Then Return True
        Return False

    End Function

    Private Function Byte2HexStr(ByVal b As Byte) As String
        Dim str As String = b.ToString("X")
        If (str.Length = 1) Then str = "0" & str
        Return str
    End Function

    ''' <summary>
    ''' Builds hex text as high byte of (sum Mod 65536), then each byte as two hex digits, then low
    ''' byte of the sum; bytes {1,2} give "00" &amp; "0102" &amp; "03". Nothing input throws inside
    ''' the Try and yields "".
    ''' </summary>
    Public Function AttachSum(ByVal bData() As Byte) As String
        Dim byteCheckSum As Byte
        Dim byteCheckSumU As Byte
        Dim i As Integer
        Dim str As String
        Dim data As String
        Dim lSum As Long = 0

        Try
            data = ""
            For i = 0 To UBound(bData)
                lSum = lSum + bData(i)
                data = data & Byte2HexStr(bData(i))
            Next
            ' Sums of 65536 or more lose their upper bits, so the two check bytes cover only the
            ' low 16 bits.
            byteCheckSumU = CByte((lSum Mod &H10000) \ &H100)
            str = Byte2HexStr(byteCheckSumU) & data
            byteCheckSum = CByte(lSum Mod &H100)
            str = str & Byte2HexStr(byteCheckSum)
            Return str
        Catch e As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Inverse of AttachSum: drops the first and last two characters, decodes the middle pairs into
    ''' bData and recomputes both check bytes; bData is filled even when False is returned.
    ''' </summary>
    Public Function CheckSum(ByVal strCode As String, ByRef bData() As Byte) As Boolean
        Dim byteCheckSum As Byte
        Dim byteCheckSumU As Byte
        Dim i As Integer
        Dim iSize As Integer
        Dim lSum As Long
        Dim strWork As String

        Try

            iSize = strCode.Length \ 2
            ' Two characters per byte minus the two check bytes: "00010203" has iSize 4, giving
            ' bData indices 0 to 1.
            ReDim bData(iSize - 3)

            byteCheckSumU = CByte("&H" & Left(strCode, 2))
            byteCheckSum = CByte("&H" & Right(strCode, 2))

            i = 0
            lSum = 0
            ' Stops before the trailing check pair; for length 8 the loop runs i = 0 and 1.
            Do While i * 2 < strCode.Length - 4
                strWork = Mid(strCode, i * 2 + 3, 2)
                bData(i) = CByte("&H" & strWork)
                lSum = lSum + bData(i)
                i = i + 1
            Loop
            If (byteCheckSumU <> CByte((lSum Mod &H10000) \ &H100)) Then
                Return False
            End If
            If (byteCheckSum <> CByte(lSum Mod &H100)) Then
                Return False
            End If
            Return True
        Catch e As Exception
            ' Bad hex, or input too short for the ReDim and Left/Right calls, lands here as False.
            Return False
        End Try
    End Function

    Public Function Str2Byte(ByVal strSrc As String, ByRef bCode() As Byte) As Boolean
        Try
            bCode = System.Text.Encoding.GetEncoding(CInt(STR_CODE.SHIFT_JIS)).GetBytes(strSrc)
            Return True
        Catch e As Exception
            Return False
        End Try
    End Function

    Public Function Byte2Str(ByVal bCode() As Byte) As String
        Try
            Return System.Text.Encoding.GetEncoding(CInt(STR_CODE.SHIFT_JIS)).GetString(bCode)
        Catch e As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Big-endian split: 258 becomes {0,0,1,2}; a negative value makes CByte overflow, so Nothing
    ''' is returned.
    ''' </summary>
    Public Function Int2Byte(ByVal i As Integer) As Byte()
        Try
            Dim b(3) As Byte
            b(0) = CByte(i \ &H1000000)
            b(1) = CByte((i Mod &H1000000) \ &H10000)
            b(2) = CByte((i Mod &H10000) \ 256)
            b(3) = CByte(i Mod 256)
            Int2Byte = b
        Catch e As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reverses Int2Byte; a first byte of 128 or more overflows Integer and an array shorter than
    ''' four bytes throws, both returning 0.
    ''' </summary>
    Public Function Byte2Int(ByVal b() As Byte) As Integer
        Try
            Dim i As Integer
            i = b(0) * &H1000000
            i = i + b(1) * &H10000
            i = i + b(2) * 256
            i = i + b(3)
            Return i
        Catch e As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' In-place Fisher-Yates shuffle: working back from the last index, each slot swaps with a
    ''' random index from 0 to itself inclusive; lists of 0 or 1 items stay unchanged.
    ''' </summary>
    Public Sub ShuffleArr(ByRef ar As ArrayList)
        Dim iCount As Integer = ar.Count
        Dim iTo As Integer
        Dim varBuff As Object
        While iCount > 1
            iCount -= 1
            iTo = cRandom.Next(iCount + 1)
            varBuff = ar.Item(iTo)
            ar.Item(iTo) = ar.Item(iCount)
            ar.Item(iCount) = varBuff
        End While

    End Sub

    Public Function FormatString(ByVal f As String, ByVal w1 As String)
        Try
            ' A Nothing format string throws, and the Catch rethrows it to the caller.
            Return f.Replace("%1", w1)
        Catch e As Exception
            Throw e
        End Try
    End Function

    Public Function FormatString(ByVal f As String, ByVal w1 As String, ByVal w2 As String)
        Dim strFormat As String = f

        Try
            ' Replacements run in order, so a w1 containing "%2" is itself replaced by w2 on the
            ' next line.
            strFormat = strFormat.Replace("%1", w1)
            strFormat = strFormat.Replace("%2", w2)
        Catch e As Exception
            Throw e
        End Try
        Return strFormat
    End Function

    Public Function FormatString(ByVal f As String, ByVal w1 As String, ByVal w2 As String, ByVal w3 As String)
        Dim strFormat As String = f

        Try
            strFormat = strFormat.Replace("%1", w1)
            strFormat = strFormat.Replace("%2", w2)
            strFormat = strFormat.Replace("%3", w3)
        Catch e As Exception
            Throw e
        End Try
        Return strFormat
    End Function

    Public Function FormatString(ByVal f As String, ByVal w1 As String, ByVal w2 As String, ByVal w3 As String, ByVal w4 As String)
        Dim strFormat As String = f

        Try
            strFormat = strFormat.Replace("%1", w1)
            strFormat = strFormat.Replace("%2", w2)
            strFormat = strFormat.Replace("%3", w3)
            strFormat = strFormat.Replace("%4", w4)
        Catch e As Exception
            Throw e
        End Try
        Return strFormat
    End Function

    Public Function FormatString(ByVal f As String, ByVal w1 As String, ByVal w2 As String, ByVal w3 As String, ByVal w4 As String, ByVal w5 As String)
        Dim strFormat As String = f

        Try
            strFormat = strFormat.Replace("%1", w1)
            strFormat = strFormat.Replace("%2", w2)
            strFormat = strFormat.Replace("%3", w3)
            strFormat = strFormat.Replace("%4", w4)
            strFormat = strFormat.Replace("%5", w5)
        Catch e As Exception
            Throw e
        End Try
        Return strFormat
    End Function
End Class

''' <summary>
''' Coordinates are stored and passed row first (y), then column (x).
''' </summary>
<Serializable()> _
Public Structure LOC_INFO
    Public iY As Integer
    Public iX As Integer

    Public Sub New(ByVal y As Integer, ByVal x As Integer)
        iY = y
        iX = x
    End Sub
End Structure

<Serializable()> _
Public Structure FLOOR_TREND
    Public iFloorMax As Integer
    Public iFloorMin As Integer
    Public iPower As Integer
    Public iThick As Integer
    Public iRamify As Integer
    Public iTraps As Integer

    Public Sub New(ByVal fMax As Integer, ByVal fMin As Integer, ByVal power As Integer, ByVal thick As Integer, ByVal ramify As Integer, ByVal traps As Integer)
        iFloorMax = fMax
        iFloorMin = fMin
        iPower = power
        iThick = thick
        iRamify = ramify
        iTraps = traps
    End Sub
End Structure


''' <summary>
''' Pairs a DIRECTION with a position, taking y before x as LOC_INFO does.
''' </summary>
<Serializable()> _
Public Structure DIR_LOC
    Public eDir As clsConst.DIRECTION
    Public iY As Integer
    Public iX As Integer

    Public Sub New(ByVal dir As clsConst.DIRECTION, ByVal y As Integer, ByVal x As Integer)
        eDir = dir
        iY = y
        iX = x
    End Sub
End Structure
