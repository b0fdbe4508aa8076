''' <summary>
''' Gathers low-level helpers for a program that drives hardware through raw I/O ports: declarations
''' for the Inp32/Out32 port routines and two kernel32 calls, per-device timing constants, busy-wait
''' delays, and string-based converters between natural numbers, binary text and hexadecimal text.
''' Binary values travel as strings of '0' and '1' characters, most significant bit first. The byte
''' and word converters pad or trim these strings to 8 or 16 characters, so bit positions line up
''' for ByteBitIn and ByteBitOut. The converters build on one another: the hex formatters split
''' their input into nibbles, which NibleBinAHex, NibleHexABin and NibleHexANat translate. Timing
''' fields and port state bytes are Public, so any caller can read or set them.
''' </summary>
Module BajoNivel

    ''' <summary>
    ''' Reads a value from the I/O port at PortAddress through the Inp32 entry point of
    ''' inpout32.dll; Out below writes Value to a port through Out32 in the same way.
    ''' </summary>
    Public Declare Function Inp Lib "inpout32.dll" Alias _
         "Inp32" (ByVal PortAddress As Integer) As Integer

    Public Declare Sub Out Lib "inpout32.dll" Alias _
        "Out32" (ByVal PortAddress As Integer, ByVal Value As Integer)

    ''' <summary>
    ''' Sleep suspends the calling thread; GetTickCount returns the milliseconds elapsed since the
    ''' system started, which Pausa and PausaProceso compare against a deadline.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Long)

    Public Declare Function GetTickCount Lib "kernel32" () As UInteger


    ''' <summary>
    ''' Each device group below defines the same seven settings, with a suffix naming the group; the
    ''' four ATMEGA groups share identical values, and the AVR8K group uses larger ones.
    ''' </summary>
    Public Const DELAY_AVR8K = 1000

    Public Const CLOCKS_PULSO_SCK_AVR8K = 8
    Public Const TWD_FLASH_AVR8K = 5
    Public Const TWD_EPROM_AVR8K = 10
    Public Const TRD_EPROM_AVR8K = 10
    Public Const TWD_ERASE_AVR8K = 20
    Public Const TW_INIT_AVR8K = 20

    Public Const DELAY_ATMEGA8K = 1
    Public Const CLOCKS_PULSO_SCK_ATMEGA8K = 8
    Public Const TWD_FLASH_ATMEGA8K = 1
    Public Const TWD_EPROM_ATMEGA8K = 2
    Public Const TRD_EPROM_ATMEGA8K = 1
    Public Const TWD_ERASE_ATMEGA8K = 4
    Public Const TW_INIT_ATMEGA8K = 8

    Public Const DELAY_ATMEGA16K = 1
    Public Const CLOCKS_PULSO_SCK_ATMEGA16K = 8
    Public Const TWD_FLASH_ATMEGA16K = 1
    Public Const TWD_EPROM_ATMEGA16K = 2
    Public Const TRD_EPROM_ATMEGA16K = 1
    Public Const TWD_ERASE_ATMEGA16K = 4
    Public Const TW_INIT_ATMEGA16K = 8

    Public Const DELAY_ATMEGA32K = 1
    Public Const CLOCKS_PULSO_SCK_ATMEGA32K = 8
    Public Const TWD_FLASH_ATMEGA32K = 1
    Public Const TWD_EPROM_ATMEGA32K = 2
    Public Const TRD_EPROM_ATMEGA32K = 1
    Public Const TWD_ERASE_ATMEGA32K = 4
    Public Const TW_INIT_ATMEGA32K = 8

    Public Const DELAY_ATMEGA64K = 1
    Public Const CLOCKS_PULSO_SCK_ATMEGA64K = 8
    Public Const TWD_FLASH_ATMEGA64K = 1
    Public Const TWD_EPROM_ATMEGA64K = 2
    Public Const TRD_EPROM_ATMEGA64K = 1
    Public Const TWD_ERASE_ATMEGA64K = 4
    Public Const TW_INIT_ATMEGA64K = 8

    ''' <summary>
    ''' Unsuffixed counterparts of the per-device TWD/TRD/TW constants, declared as variables so
    ''' their values can be set at run time, unlike the constants above.
    ''' </summary>
    Public Twd_Flash As Integer
    Public Twd_Eprom As Integer
    Public Trd_Eprom As Integer
    Public Twd_Erase As Integer
    Public Tw_Init As Integer

    ''' <summary>
    ''' Busy-waits until TmEspera milliseconds of the tick counter have passed, keeping the thread
    ''' running instead of yielding as Sleep does; a call made at tick 5000 with 20 spins until
    ''' GetTickCount reaches 5020.
    ''' </summary>
    Public Sub Pausa(ByVal TmEspera As Long)
        Dim TmFin As Long
        TmFin = GetTickCount + TmEspera
        Do Until GetTickCount >= TmFin

        Loop
    End Sub

    ''' <summary>
    ''' Spins on the same tick-count deadline as Pausa.
    ''' </summary>
    Public Sub PausaProceso(ByVal TmEspera As Long)
        'Para generar un retraso, prefiere usar la siguiente función que la que genera la API kernel32 Sleep
        Dim TmFin As Long
        TmFin = GetTickCount + TmEspera
        Do Until GetTickCount >= TmFin

        Loop
    End Sub

    ''' <summary>
    ''' Reads the string left to right, doubling the running total for each character and adding one
    ''' for each '1'; any other character counts as 0, and an empty string gives 0. For "101" the
    ''' total goes 1, 2, 5.
    ''' </summary>
    Public Function BinANat(ByVal ValBin As String) As Integer

        Dim PosChar As Integer
        Dim ValNat As Integer

        ValNat = 0
        PosChar = 1

        Do Until PosChar = Len(ValBin) + 1

            If Right(Left(ValBin, PosChar), 1) = "1" Then
                ' (ValNat + 0.5) * 2 equals 2 * ValNat + 1; the intermediate value is a Double,
                ' and the result converts back to Integer exactly.
                ValNat = (ValNat + 0.5) * 2
            Else
                ValNat = ValNat * 2
            End If
            PosChar = PosChar + 1
        Loop
        BinANat = ValNat
    End Function

    Public Function NatABin(ByVal ValNat As Integer) As String
        'Paso de natural a binario
        Dim Bit_Bin As Integer
        Dim Char_Bin As String
        Dim ValBin As String

        ValBin = ""

        ' Builds the binary text by prepending each remainder of division by 2, so 6 yields "0",
        ' then "10", then "110"; zero yields an empty string, which the byte and word helpers pad
        ' with zeros.
        Do Until ValNat = 0
            Bit_Bin = ValNat Mod 2
            Char_Bin = Bit_Bin
            ValBin = Char_Bin & ValBin
            ValNat = Int(ValNat / 2)
        Loop
        NatABin = ValBin
    End Function

    ''' <summary>
    ''' Left-pads to eight characters and keeps only the rightmost eight, so longer input loses its
    ''' high bits; "101" becomes "00000101" and then "05".
    ''' </summary>
    Public Function ByteBinAHex(ByVal ByteBin As String) As String

        Dim ByteHex As String

        Do While Len(ByteBin) < 8
            ByteBin = "0" & ByteBin
        Loop
        ByteBin = Mid(ByteBin, Len(ByteBin) - 7, 8)
        ByteHex = NibleBinAHex(Mid(ByteBin, 1, 4))
        ByteHex = ByteHex & NibleBinAHex(Mid(ByteBin, 5, 4))
        ByteBinAHex = ByteHex

    End Function

    ''' <summary>
    ''' Pads and trims as ByteBinAHex does, but to sixteen characters, and emits four hex digits,
    ''' high nibble first.
    ''' </summary>
    Public Function WordBinAHex(ByVal WordBin As String) As String

        Dim WordHex As String

        Do While Len(WordBin) < 16
            WordBin = "0" & WordBin
        Loop
        WordBin = Mid(WordBin, Len(WordBin) - 15, 16)
        WordHex = NibleBinAHex(Mid(WordBin, 1, 4))
        WordHex = WordHex & NibleBinAHex(Mid(WordBin, 5, 4))
        WordHex = WordHex & NibleBinAHex(Mid(WordBin, 9, 4))
        WordHex = WordHex & NibleBinAHex(Mid(WordBin, 13, 4))
        WordBinAHex = WordHex

    End Function

    Public Function NibleBinAHex(ByVal NibleBin As String) As String
        'Funcion que traduce un NIBLE representado en binario (4 digitos) a su representacion hexadecimal correspondiente
        Do While Len(NibleBin) < 4
            NibleBin = "0" & NibleBin
        Loop
        ' Keeps only the last four characters after padding; any pattern that is not four binary
        ' digits falls to Case Else and returns "F".
        NibleBin = Mid(NibleBin, Len(NibleBin) - 3, 4)

        Select Case NibleBin
            Case "0000" : Return "0"
            Case "0001" : Return "1"
            Case "0010" : Return "2"
            Case "0011" : Return "3"
            Case "0100" : Return "4"
            Case "0101" : Return "5"
            Case "0110" : Return "6"
            Case "0111" : Return "7"
            Case "1000" : Return "8"
            Case "1001" : Return "9"
            Case "1010" : Return "A"
            Case "1011" : Return "B"
            Case "1100" : Return "C"
            Case "1101" : Return "D"
            Case "1110" : Return "E"
            Case "1111" : Return "F"
            Case Else : Return "F"
        End Select

    End Function

    ''' <summary>
    ''' Converts only the first two characters, high digit first, so "A5" gives "10100101"; letters
    ''' match in upper case only.
    ''' </summary>
    Public Function ByteHexABin(ByVal ByteHex As String) As String

        Dim ByteBin As String

        ByteBin = NibleHexABin(Mid(ByteHex, 1, 1))
        ByteBin = ByteBin & NibleHexABin(Mid(ByteHex, 2, 1))
        ByteHexABin = ByteBin

    End Function

    ''' <summary>
    ''' Takes a decimal string, converts it with CInt and keeps the low eight bits; "300" gives
    ''' "100101100", which is trimmed to "00101100".
    ''' </summary>
    Public Function NatAByteBin(ByVal Nat As String) As String

        Dim ByteBin As String

        ByteBin = NatABin(CInt(Nat))

        Do While Len(ByteBin) < 8
            ByteBin = "0" & ByteBin
        Loop

        ByteBin = Mid(ByteBin, Len(ByteBin) - 7, 8)
        NatAByteBin = ByteBin

    End Function

    ''' <summary>
    ''' Sixteen-bit counterpart of NatAByteBin, so "5" becomes "0000000000000101".
    ''' </summary>
    Public Function NatAWordBin(ByVal Nat As String) As String

        Dim WordBin As String

        WordBin = NatABin(CInt(Nat))

        Do While Len(WordBin) < 16
            WordBin = "0" & WordBin
        Loop

        WordBin = Mid(WordBin, Len(WordBin) - 15, 16)
        NatAWordBin = WordBin

    End Function

    Public Function NibleHexABin(ByVal NibleHex As String) As String
        'Funcion que traduce un NIBLE representado en hexadecimal (1 digito) a su representacion en binario (4 digitos)

        If NibleHex = "" Then
            NibleHex = ""
        Else
            ' Only the last character counts, so "1A" is read as "A"; an empty or unmatched
            ' character, including a lower-case letter, falls to Case Else.
            NibleHex = Mid(NibleHex, Len(NibleHex), 1)
        End If

        Select Case NibleHex
            Case "0" : Return "0000"
            Case "1" : Return "0001"
            Case "2" : Return "0010"
            Case "3" : Return "0011"
            Case "4" : Return "0100"
            Case "5" : Return "0101"
            Case "6" : Return "0110"
            Case "7" : Return "0111"
            Case "8" : Return "1000"
            Case "9" : Return "1001"
            Case "A" : Return "1010"
            Case "B" : Return "1011"
            Case "C" : Return "1100"
            Case "D" : Return "1101"
            Case "E" : Return "1110"
            Case "F" : Return "1111"
            Case Else : Return "1111"
        End Select

    End Function

    ''' <summary>
    ''' Unlike NibleHexABin, this function returns 0 rather than 15 for an unrecognised or empty
    ''' digit.
    ''' </summary>
    Public Function NibleHexANat(ByVal NibleHex As String) As Integer
        'Funcion que traduce un NIBLE representado en hexadecimal (1 digito) a su representacion en natural

        If NibleHex = "" Then
            NibleHex = ""
        Else
            NibleHex = Mid(NibleHex, Len(NibleHex), 1)
        End If

        Select Case NibleHex
            Case "0" : Return 0
            Case "1" : Return 1
            Case "2" : Return 2
            Case "3" : Return 3
            Case "4" : Return 4
            Case "5" : Return 5
            Case "6" : Return 6
            Case "7" : Return 7
            Case "8" : Return 8
            Case "9" : Return 9
            Case "A" : Return 10
            Case "B" : Return 11
            Case "C" : Return 12
            Case "D" : Return 13
            Case "E" : Return 14
            Case "F" : Return 15
            Case Else : Return 0
        End Select

    End Function

    Public Function ByteHexANat(ByVal ByteHex As String) As Integer

        Dim ValorNat As Integer

        Do While Len(ByteHex) < 2
            ByteHex = "0" & ByteHex
        Loop

        ' Keeps the last two digits, then adds the low digit to sixteen times the high one: "3F"
        ' gives 15 + 48 = 63, and "7" is read as "07".
        ByteHex = Mid(ByteHex, Len(ByteHex) - 1, 2)
        ValorNat = NibleHexANat(Mid(ByteHex, 2, 1))
        ValorNat = ValorNat + (16 * NibleHexANat(Mid(ByteHex, 1, 1)))
        ByteHexANat = ValorNat

    End Function

    Public Function WordHexANat(ByVal WordHex As String) As Integer

        Dim ValorNat As Integer

        Do While Len(WordHex) < 4
            WordHex = "0" & WordHex
        Loop

        WordHex = Mid(WordHex, Len(WordHex) - 3, 4)
        ' Weights the four digits by 1, 16, 256 and 4096 from the right: "1A2B" gives 11 + 32 +
        ' 2560 + 4096 = 6699.
        ValorNat = NibleHexANat(Mid(WordHex, 4, 1))
        ValorNat = ValorNat + (16 * NibleHexANat(Mid(WordHex, 3, 1)))
        ValorNat = ValorNat + (256 * NibleHexANat(Mid(WordHex, 2, 1)))
        ValorNat = ValorNat + (4096 * NibleHexANat(Mid(WordHex, 1, 1)))
        WordHexANat = ValorNat

    End Function

    ''' <summary>
    ''' Formats with Hex, pads to four digits and keeps the last four, so 255 gives "00FF" while
    ''' 70000 ("11170") is cut to "1170".
    ''' </summary>
    Public Function NatAWordHex(ByVal Nat As Integer) As String

        Dim WordHex As String

        WordHex = Hex(Nat)

        Do While Len(WordHex) < 4
            WordHex = "0" & WordHex
        Loop

        WordHex = Mid(WordHex, Len(WordHex) - 3, 4)
        NatAWordHex = WordHex

    End Function

    ''' <summary>
    ''' Two-digit counterpart of NatAWordHex: 300 ("12C") becomes "2C".
    ''' </summary>
    Public Function NatAByteHex(ByVal Nat As Integer) As String

        Dim ByteHex As String

        ByteHex = Hex(Nat)

        Do While Len(ByteHex) < 2
            ByteHex = "0" & ByteHex
        Loop

        ByteHex = Mid(ByteHex, Len(ByteHex) - 1, 2)
        NatAByteHex = ByteHex

    End Function

    ''' <summary>
    ''' Overwrites one character of an eight-character binary string in place with the Mid
    ''' statement; Pos 0 maps to the last character (the least significant bit) and Pos 7 to the
    ''' first, so the string must already be eight characters long, as NatAByteBin produces.
    ''' </summary>
    Public Sub ByteBitIn(ByRef ByteValBin As String, ByVal Pos As Integer, ByVal Bit As Boolean)

        If Bit = True Then
            Mid(ByteValBin, 8 - Pos, 1) = "1"
        Else
            Mid(ByteValBin, 8 - Pos, 1) = "0"
        End If


    End Sub

    ''' <summary>
    ''' Reads a bit with the same Pos mapping as ByteBitIn: for "00000101", Pos 2 reads character 6,
    ''' which is "1", so the result is True.
    ''' </summary>
    Public Function ByteBitOut(ByVal ByteValBin As String, ByVal Pos As Integer) As Boolean

        If Mid(ByteValBin, 8 - Pos, 1) = "1" Then
            ByteBitOut = True
        Else
            ByteBitOut = False
        End If

    End Function


    ''' <summary>
    ''' Three consecutive port addresses for use with Inp and Out.
    ''' </summary>
    Public Const DireccionData = 888
    Public Const DireccionStatus = 889
    Public Const DireccionControl = 890

    ''' <summary>
    ''' Byte-sized state holders, named to pair with the three address constants above.
    ''' </summary>
    Public EstadoData As Byte
    Public EstadoStatus As Byte
    Public EstadoControl As Byte

End Module
