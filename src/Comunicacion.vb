''' <summary>
''' Drives a bit-banged serial link through three port registers and builds the programming commands
''' on top of it. Every pin helper changes one bit of a shadow byte (EstadoControl or EstadoData)
''' with a mask from BinANat and writes the whole byte with Out, so the other bits keep their stored
''' levels. Comunica shifts one 8-character bit string out while sampling the status register, and
''' times each step with GeneraClocks pulses on control bit 2, paced by the shared fields delay and
''' clocks_pulso_sck. ActivaProgramacionAVR runs the start-up sequence; each Comando method then
''' splits a 32-character command into four bytes, sends them in order and joins the four received
''' bytes into echo. The helpers at the end read or set single characters of 8-character fuse and
''' lock strings.
''' </summary>
Module Comunicacion

    ''' <summary>
    ''' Pause count passed to PausaActiva for every wait inside Comunica, and used as 200 * delay by
    ''' ActivaProgramacionAVR, so raising it slows both start-up and every bit.
    ''' </summary>
    Public delay As Integer = DELAY_AVR8K
    ''' <summary>
    ''' Pulse count for each of the three waits per bit in Comunica, so each bit costs 3 *
    ''' (clocks_pulso_sck + 1) pulses on control bit 2.
    ''' </summary>
    Public clocks_pulso_sck As Integer = CLOCKS_PULSO_SCK_AVR8K

    ''' <summary>
    ''' Sets bit 2 of the control shadow byte and writes it; GeneraClocks calls this to end each
    ''' pulse high.
    ''' </summary>
    Sub SetXtalInitialize()
        EstadoControl = EstadoControl Or BinANat("00000100")
        Out(DireccionControl, EstadoControl)
    End Sub

    ''' <summary>
    ''' The mask 11111011 clears only bit 2, so every other control bit keeps its stored level; this
    ''' is the low half of each GeneraClocks pulse.
    ''' </summary>
    Sub ClearXtalInitialize()
        EstadoControl = EstadoControl And BinANat("11111011")
        Out(DireccionControl, EstadoControl)
    End Sub

    ''' <summary>
    ''' Clears bit 3 of the control byte, while ClearResetNotSelect below sets it;
    ''' ActivaProgramacionAVR depends on exactly this pairing.
    ''' </summary>
    Sub SetResetNotSelect()
        EstadoControl = EstadoControl And BinANat("11110111")
        Out(DireccionControl, EstadoControl)
    End Sub

    Sub ClearResetNotSelect()
        EstadoControl = EstadoControl Or BinANat("00001000")
        Out(DireccionControl, EstadoControl)
    End Sub

    ''' <summary>
    ''' Drives data bit 5, the line Comunica sets or clears to present each outgoing bit before
    ''' raising data bit 7.
    ''' </summary>
    Sub SetMosiData5()
        EstadoData = EstadoData Or BinANat("00100000")
        Out(DireccionData, EstadoData)
    End Sub

    Sub ClearMosiData5()
        EstadoData = EstadoData And BinANat("11011111")
        Out(DireccionData, EstadoData)
    End Sub

    ''' <summary>
    ''' In Comunica this rising level comes after the outgoing bit is already on data bit 5, and the
    ''' status register is sampled after it.
    ''' </summary>
    Sub SetSckData7()
        EstadoData = EstadoData Or BinANat("10000000")
        Out(DireccionData, EstadoData)
    End Sub

    Sub ClearSckData7()
        EstadoData = EstadoData And BinANat("01111111")
        Out(DireccionData, EstadoData)
    End Sub

    ''' <summary>
    ''' Reads bit 6 of the status register and returns True when that bit is 1.
    ''' </summary>
    Function GetMisoAck() As Boolean
        ' Only bit 6 of the status byte survives the And, so other status bits have no effect;
        ' Comunica calls this once per bit, after data bit 7 has been high for one wait.
        If (BinANat("01000000") And Inp(DireccionStatus)) = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Busy-wait whose length depends on processor speed rather than a clock: the loop runs
    ''' iteraciones + 1 times, so 0 gives one pass and a negative count gives none.
    ''' </summary>
    Sub PausaActiva(ByVal iteraciones As Integer)
        Dim pa As Byte
        Dim i As Integer

        pa = 0
        For i = 0 To iteraciones
            ' Adding and removing 2 leaves pa at 0, so the Byte never overflows; the arithmetic
            ' only gives each pass some work.
            pa = pa + 2
            pa = pa - 2
        Next
    End Sub

    ''' <summary>
    ''' Emits numero_de_clocks + 1 low-then-high pulses on control bit 2, each half held for
    ''' PausaActiva(pausa), and leaves the bit high; for example 16 gives 17 pulses.
    ''' </summary>
    Sub GeneraClocks(ByVal numero_de_clocks As Integer, ByVal pausa As Integer)
        Dim i As Integer

        For i = 0 To numero_de_clocks
            ClearXtalInitialize()
            PausaActiva(pausa)
            SetXtalInitialize()
            PausaActiva(pausa)
        Next
    End Sub

    ''' <summary>
    ''' Start-up order: bit 3 set and data bit 7 low, a modal prompt, 2 slow pulses, bit 3 cleared,
    ''' 17 slow pulses, bit 3 set again, then a wait of 2 * Tw_Init before any command can be sent.
    ''' </summary>
    Sub ActivaProgramacionAVR()
        ClearResetNotSelect()
        ClearSckData7()

        ' MsgBox blocks until the user dismisses it, so the lines stay at the levels just written
        ' and the clocking below only starts afterwards.
        MsgBox("Ya se puede activar Vcc")

        ' GeneraClocks(1, ...) yields 2 pulses, each half 200 times longer than a Comunica wait.
        GeneraClocks(1, 200 * delay)

        SetResetNotSelect()

        GeneraClocks(16, 200 * delay)

        ClearResetNotSelect()


        'Pausa 2*Tw_Init
        Pausa(2 * Tw_Init)

    End Sub

    ''' <summary>
    ''' Exchanges one byte, handling bit index 7 first and index 0 last. Per bit: data bit 7 low,
    ''' wait, set data bit 5, wait, data bit 7 high, wait, sample the status register. Data bit 7
    ''' stays high after the last bit, and the next call starts by lowering it.
    ''' </summary>
    Sub Comunica(ByVal ValEnviado As String, ByRef ValRecibido As String)
        Dim contador_de_bits As Integer

        For contador_de_bits = 7 To 0 Step -1

            ClearSckData7()

            ' Each wait is clocks_pulso_sck + 1 pulses on control bit 2, so that line keeps
            ' toggling while the data lines are held steady.
            GeneraClocks(clocks_pulso_sck, delay)

            If ByteBitOut(ValEnviado, contador_de_bits) Then
                SetMosiData5()
            Else
                ClearMosiData5()

            End If

            GeneraClocks(clocks_pulso_sck, delay)

            SetSckData7()

            GeneraClocks(clocks_pulso_sck, delay)

            ' The sampled level is handed to ByteBitIn with the same index and the ByRef buffer,
            ' filling ValRecibido in place.
            ByteBitIn(ValRecibido, contador_de_bits, GetMisoAck())

        Next contador_de_bits

    End Sub

    ''' <summary>
    ''' Returns True only when all 32 received characters match: the first two bytes 00000000, the
    ''' third equal to the second byte sent (01010011) and the fourth equal to the third byte sent
    ''' (01010101). Any other echo, including one shifted by a single bit, gives False.
    ''' </summary>
    Function ComandoProgrammingEnable(ByRef echo As String) As Boolean

        Dim valor_recibido As String

        ' Gives ByteBitIn an 8-character buffer; the same buffer is reused for each byte, and echo
        ' copies it after each call.
        valor_recibido = "00000000"
        echo = ""

        Comunica("10101100", valor_recibido)
        echo = valor_recibido
        Comunica("01010011", valor_recibido)
        echo = echo & valor_recibido
        Comunica("01010101", valor_recibido)
        echo = echo & valor_recibido
        Comunica("10101010", valor_recibido)
        echo = echo & valor_recibido

        If echo = "00000000000000000101001101010101" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Sends the fixed four-byte command, then waits 2 * Twd_Erase; echo is filled but never
    ''' compared, so the caller must inspect it.
    ''' </summary>
    Sub ComandoChipErase(ByRef echo As String)
        Dim valor_recibido As String

        valor_recibido = "00000000"
        echo = ""

        Comunica("10101100", valor_recibido)
        echo = valor_recibido
        Comunica("10000000", valor_recibido)
        echo = echo & valor_recibido
        Comunica("00000000", valor_recibido)
        echo = echo & valor_recibido
        Comunica("00000000", valor_recibido)
        echo = echo & valor_recibido
        'Pausa 2*Twd_erase
        Pausa(2 * Twd_Erase)

    End Sub

    ''' <summary>
    ''' direccion and dato must total 24 characters, for example a 16-character address and an
    ''' 8-character byte, because characters 1 to 32 are sent; the prefix differs from the Bajo
    ''' variant below only in bit 3.
    ''' </summary>
    Sub ComandoWriteProgramMemoryAltoAVR(ByVal direccion As String, ByVal dato As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "01001000" & direccion & dato

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

    End Sub
    ''' <summary>
    ''' Same framing as ComandoWriteProgramMemoryAltoAVR with prefix 01000000; neither method waits
    ''' after sending.
    ''' </summary>
    Sub ComandoWriteProgramMemoryBajoAVR(ByVal direccion As String, ByVal dato As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "01000000" & direccion & dato

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

    End Sub

    ''' <summary>
    ''' Sends two commands for one address: datoL with prefix 01000000, then datoH with prefix
    ''' 01001000, waiting Twd_Flash after each. echo is not reset between them, so it ends with 64
    ''' characters, the first 32 from the low-byte command.
    ''' </summary>
    Sub ComandoLoadProgramMemoryPage(ByVal direccion As String, ByVal datoL As String, ByVal datoH As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""


        comando_a_enviar = "01000000" & direccion & datoL

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Pausa(Twd_Flash)


        comando_a_enviar = "01001000" & direccion & datoH

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Pausa(Twd_Flash)

    End Sub
    ''' <summary>
    ''' The 11-character prefix, an 8-character direccion and 13 zeros make 32 characters, placing
    ''' the page number at characters 12 to 19; the 16K and 32K variants move it one place left and
    ''' the 64K variant two.
    ''' </summary>
    Sub ComandoWriteProgramMemoryPageATMega8K(ByVal direccion As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "01001100000" & direccion & "0000000000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Pausa(Twd_Flash)

    End Sub
    ''' <summary>
    ''' A 10-character prefix, 8-character direccion and 14 zeros put the page number at characters
    ''' 11 to 18; a direccion of any other length shifts every later bit and changes the total.
    ''' </summary>
    Sub ComandoWriteProgramMemoryPageATMega16K(ByVal direccion As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "0100110000" & direccion & "00000000000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Pausa(Twd_Flash)

    End Sub
    ''' <summary>
    ''' Builds the same string as the 16K variant and likewise waits Twd_Flash afterwards.
    ''' </summary>
    Sub ComandoWriteProgramMemoryPageATMega32K(ByVal direccion As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "0100110000" & direccion & "00000000000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Pausa(Twd_Flash)

    End Sub
    ''' <summary>
    ''' The 9-character prefix and 15 trailing zeros put an 8-character direccion at characters 10
    ''' to 17.
    ''' </summary>
    Sub ComandoWriteProgramMemoryPageATMega64K(ByVal direccion As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "010011000" & direccion & "000000000000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Pausa(Twd_Flash)

    End Sub
    ''' <summary>
    ''' Needs a 16-character direccion to fill bytes 2 and 3; the value arrives while the fourth,
    ''' all-zero byte goes out.
    ''' </summary>
    Function ComandoReadProgramMemoryAlto(ByVal direccion As String, ByRef echo As String) As String
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""


        comando_a_enviar = "00101000" & direccion & "00000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        ' With four 8-character exchanges echo is 32 long and this is Mid(echo, 25, 8), the byte
        ' received during the fourth exchange; every read command below returns the same slice.
        Return Mid(echo, Len(echo) - 7, 8)

    End Function
    ''' <summary>
    ''' Same as ComandoReadProgramMemoryAlto except bit 3 of the first byte (00100000 instead of
    ''' 00101000).
    ''' </summary>
    Function ComandoReadProgramMemoryBajo(ByVal direccion As String, ByRef echo As String) As String
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "00100000" & direccion & "00000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Return Mid(echo, Len(echo) - 7, 8)

    End Function

    ''' <summary>
    ''' direccion and dato must total 24 characters; no wait follows the exchange.
    ''' </summary>
    Sub ComandoWriteEpromMemory(ByVal direccion As String, ByVal dato As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "11000000" & direccion & dato

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

    End Sub
    ''' <summary>
    ''' Framed like ComandoReadProgramMemoryBajo with first byte 10100000; the result is the fourth
    ''' received byte.
    ''' </summary>
    Function ComandoReadEpromMemory(ByVal direccion As String, ByRef echo As String) As String
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "10100000" & direccion & "00000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Return Mid(echo, Len(echo) - 7, 8)

    End Function
    ''' <summary>
    ''' Fixed command whose first byte alone is nonzero; the high and extended reads below differ
    ''' from it only in bit 3 of byte 1 or byte 2.
    ''' </summary>
    Function ComandoReadFuseBits(ByRef echo As String) As String
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        'Low fuses or normal fuses
        comando_a_enviar = "01010000000000000000000000000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Return Mid(echo, Len(echo) - 7, 8)

    End Function

    ''' <summary>
    ''' Differs from ComandoReadFuseBits in bit 3 of both byte 1 and byte 2.
    ''' </summary>
    Function ComandoReadFuseHighBits(ByRef echo As String) As String
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""


        comando_a_enviar = "01011000000010000000000000000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Return Mid(echo, Len(echo) - 7, 8)

    End Function

    ''' <summary>
    ''' Differs from ComandoReadFuseBits only in bit 3 of byte 2.
    ''' </summary>
    Function ComandoReadExtendedFuseBits(ByRef echo As String) As String
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "01010000000010000000000000000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Return Mid(echo, Len(echo) - 7, 8)

    End Function

    ''' <summary>
    ''' The first three bytes are fixed and fusebits is sent as the fourth, so it must be exactly 8
    ''' characters; any other length changes the size of the last slice.
    ''' </summary>
    Sub ComandoWriteFuseBits(ByVal fusebits As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        'low fuse bits
        comando_a_enviar = "101011001010000000000000" & fusebits

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

    End Sub

    ''' <summary>
    ''' Same framing as the low-fuse write; byte 2 differs only in bit 3 (10101000 instead of
    ''' 10100000).
    ''' </summary>
    Sub ComandoWriteFuseHighBits(ByVal fusehighbits As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "101011001010100000000000" & fusehighbits

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

    End Sub

    ''' <summary>
    ''' Byte 2 here is 10100100, differing from the low-fuse write only in bit 2.
    ''' </summary>
    Sub ComandoWriteExtendedFuseBits(ByVal extendedfusebits As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "101011001010010000000000" & extendedfusebits

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

    End Sub

    ''' <summary>
    ''' Differs from ComandoReadFuseHighBits only in byte 2, which is all zeros here.
    ''' </summary>
    Function ComandoReadLockBits(ByRef echo As String) As String
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "01011000000000000000000000000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Return Mid(echo, Len(echo) - 7, 8)

    End Function

    ''' <summary>
    ''' Byte 2 is 11100000; lockbits is sent as the fourth byte, so it must be 8 characters.
    ''' </summary>
    Sub ComandoWriteLockBits(ByVal lockbits As String, ByRef echo As String)
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "101011001110000000000000" & lockbits

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

    End Sub
    ''' <summary>
    ''' Fixed command; the value returned is the fourth received byte.
    ''' </summary>
    Function ComandoReadCalibrationByte(ByRef echo As String) As String
        Dim valor_recibido As String
        Dim comando_a_enviar As String

        valor_recibido = "00000000"
        echo = ""

        comando_a_enviar = "00111000000000000000000000000000"

        Comunica(Mid(comando_a_enviar, 1, 8), valor_recibido)
        echo = valor_recibido
        Comunica(Mid(comando_a_enviar, 9, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 17, 8), valor_recibido)
        echo = echo & valor_recibido
        Comunica(Mid(comando_a_enviar, 25, 8), valor_recibido)
        echo = echo & valor_recibido

        Return Mid(echo, Len(echo) - 7, 8)

    End Function

    ''' <summary>
    ''' Bit 0 maps to character 8 and bit 7 to character 1, matching the index order Comunica sends
    ''' in; bit 3 reads character 5. Any character other than 0 counts as set, and a bit above 7
    ''' gives a start below 1, which Mid rejects.
    ''' </summary>
    Function ObtenEstadoDelFuse(ByVal fusebits As String, ByVal bit As Byte) As String
        If Mid(fusebits, 8 - bit, 1) = "0" Then
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Mid used as a statement replaces one character in place, so fusebits keeps its length; it
    ''' uses the same bit-to-character mapping as ObtenEstadoDelFuse.
    ''' </summary>
    Sub ConfiguraEstadoDelFuse(ByRef fusebits As String, ByVal bit As Byte, ByVal estado As Boolean)
        If estado = True Then
            Mid(fusebits, 8 - bit, 1) = "1"
        Else
            Mid(fusebits, 8 - bit, 1) = "0"
        End If

    End Sub

    ''' <summary>
    ''' Same mapping as ObtenEstadoDelFuse, applied to the lock-bit string.
    ''' </summary>
    Function ObtenEstadoDelLock(ByVal lockbits As String, ByVal bit As Byte) As String
        If Mid(lockbits, 8 - bit, 1) = "0" Then
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Same in-place replacement and mapping as ConfiguraEstadoDelFuse, applied to the lock-bit
    ''' string.
    ''' </summary>
    Sub ConfiguraEstadoDelLock(ByRef lockbits As String, ByVal bit As Byte, ByVal estado As Boolean)
        If estado = True Then
            Mid(lockbits, 8 - bit, 1) = "1"
        Else
            Mid(lockbits, 8 - bit, 1) = "0"
        End If

    End Sub

End Module
