Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Module Memoria

    ''' <summary>
    ''' One memory image whose size is fixed at construction. ClasseMemoriaAtmel8 reads and writes
    ''' its public fields directly, so Filas, Columnas and BitsDato must keep matching the bounds of
    ''' Contenido.
    ''' </summary>
    Public Class ClasseMemoria
        ''' <summary>
        ''' Cell width. With 16, blank cells are "FFFF" and HEX-file addresses are halved into word
        ''' addresses. Every other value uses "FF" as the blank. AbreHex stores data records only
        ''' when the width is 8 or 16.
        ''' </summary>
        Public BitsDato As Integer
        ''' <summary>
        ''' Row-major grid of hex text with one cell per address: two hex digits per cell in 8-bit
        ''' images and four in 16-bit ones. Sixteen-bit cells are stored high byte first, so in
        ''' "940C" the high byte is "94" and the low byte is "0C".
        ''' </summary>
        Public Contenido As String(,)
        Public Filas As Integer
        Public Columnas As Integer
        ''' <summary>
        ''' Output buffer of RellenaCadenaTextoHEX. The rendered text is left here, not in that
        ''' function's return value.
        ''' </summary>
        Public CadenaTextoHEX As String
        Private ColumnasTextoHEX As Integer
        ''' <summary>
        ''' Largest number of cells rendered on one text row.
        ''' </summary>
        Private ColumnasDatosTextoHEX As Integer
        ''' <summary>
        ''' RellenaCadenaTextoHEX adds this count to the starting row and includes the end row, so
        ''' one call renders up to FilasTextoHEX + 1 rows.
        ''' </summary>
        Public FilasTextoHEX As Integer
        Public Paginas As Integer
        ''' <summary>
        ''' Words per flash page for the page-mode methods. A page is written only when the in-page
        ''' counter equals this value, so it must be set to a positive count before those methods
        ''' run.
        ''' </summary>
        Public TamanioPagina As Integer

        ''' <summary>
        ''' Stores the display geometry that RellenaCadenaTextoHEX reads. Until this is called, the
        ''' fields are zero, which renders a single row with no cells.
        ''' </summary>
        Public Sub ConfiguraCadenaTextoHEX(ByVal _ColumnasTextoHEX As Integer, ByVal _ColumnasDatosTextoHEX As Integer, ByVal _FilasTextoHEX As Integer)
            ColumnasTextoHEX = _ColumnasTextoHEX
            ColumnasDatosTextoHEX = _ColumnasDatosTextoHEX
            FilasTextoHEX = _FilasTextoHEX
        End Sub

        ''' <summary>
        ''' Renders rows from FilaOrigen into CadenaTextoHEX. Each row is ':' plus the row's first
        ''' linear address passed through NatAWordHex, then the cells each preceded by a space, then
        ''' CR LF. The function's own result stays the empty string set on the next line.
        ''' </summary>
        Public Function RellenaCadenaTextoHEX(ByVal FilaOrigen As Integer) As String
            Dim Fila_Hasta As Integer

            RellenaCadenaTextoHEX = ""
            ' The end row is inclusive and clamped to the last row. With FilaOrigen 10,
            ' FilasTextoHEX 15 and Filas 512, rows 10 to 25 are rendered. With FilaOrigen 500, the
            ' end clamps to row 511.
            Fila_Hasta = FilaOrigen + FilasTextoHEX
            If Fila_Hasta > (Filas - 1) Then
                Fila_Hasta = Filas - 1
            End If
            ' The buffer is cleared on every call, so it holds only the current window.
            CadenaTextoHEX = ""
            For PosicionFila As Integer = FilaOrigen To Fila_Hasta
                ' The label is the linear index of the row's first cell; row 10 of an 8-column
                ' grid gives 80.
                CadenaTextoHEX = CadenaTextoHEX & ":" & NatAWordHex(PosicionFila * Columnas) & " "
                ' Shows at most ColumnasDatosTextoHEX cells per row. A grid with fewer columns
                ' shows all of them.
                If Columnas > (ColumnasDatosTextoHEX - 1) Then
                    For PosicionColumna As Integer = 0 To ColumnasDatosTextoHEX - 1
                        CadenaTextoHEX = CadenaTextoHEX & " " & Contenido(PosicionFila, PosicionColumna)
                    Next
                Else
                    For PosicionColumna As Integer = 0 To Columnas - 1
                        CadenaTextoHEX = CadenaTextoHEX & " " & Contenido(PosicionFila, PosicionColumna)
                    Next
                End If
                CadenaTextoHEX = CadenaTextoHEX & vbCrLf
            Next
        End Function

        ''' <summary>
        ''' Writes dato at linear address direccion_destino after setting every cell from
        ''' direccion_origen up to direccion_destino - 1 to the blank value, so gaps between HEX
        ''' records read as blank. A destination at or past Filas * Columnas makes the whole call do
        ''' nothing. An origin at or past the destination skips the fill and only writes dato.
        ''' </summary>
        Public Sub SituaHasta(ByVal direccion_origen As Integer, ByVal direccion_destino As Integer, ByVal dato As String)
            Dim PosicionFila As Integer, PosicionColumna As Integer
            If direccion_destino < (Filas * Columnas) Then
                ' Fix truncates toward zero to give the row. With 8 columns, address 19 is row 2,
                ' column 3.
                PosicionFila = Fix(direccion_origen / Columnas)
                PosicionColumna = direccion_origen Mod Columnas
                For PosicionDireccion As Integer = direccion_origen To direccion_destino - 1
                    ' The column is tested before use, so it wraps to the next row once it passes
                    ' the last column. Starting at column 7 of 8, the loop writes column 7 and
                    ' then continues at column 0 of the next row.
                    If PosicionColumna = Columnas Then
                        PosicionFila = PosicionFila + 1
                        PosicionColumna = 0
                    End If
                    ' The blank value per width matches Inicializa and the tests in
                    ' PrimeraPosicionLibre.
                    Select Case BitsDato
                        Case 8
                            Contenido(PosicionFila, PosicionColumna) = "FF"
                        Case 16
                            Contenido(PosicionFila, PosicionColumna) = "FFFF"
                        Case Else
                            Contenido(PosicionFila, PosicionColumna) = "FF"
                    End Select
                    PosicionColumna = PosicionColumna + 1
                Next
                ' Row and column are recomputed from the destination, not taken from the fill
                ' loop, because the loop never runs when the origin is at or past the destination.
                PosicionFila = Fix(direccion_destino / Columnas)

                PosicionColumna = direccion_destino Mod Columnas
                Contenido(PosicionFila, PosicionColumna) = dato
            End If
        End Sub

        ''' <summary>
        ''' Reads up to longitud bytes from an already open file number into cadena, turning each
        ''' byte into one character through Chr. Returns False when longitud is below 1 or the file
        ''' is at its end after reading. In either case cadena holds whatever was read, possibly
        ''' nothing.
        ''' </summary>
        Public Function LeeBytesFichero(ByVal num_fichero As Integer, ByVal longitud As Integer, ByRef cadena As String) As Boolean
            Dim ContadorBytes As Integer, ByteLeido As Byte
            LeeBytesFichero = True
            cadena = ""
            If longitud >= 1 Then
                ContadorBytes = 0
                ' Stops early at end of file, so a short file yields a shorter string rather than
                ' a run-time error.
                While ContadorBytes < longitud And Not EOF(num_fichero)
                    ' Each FileGet call reads one Byte. With the record length of 1 that AbreHex
                    ' opens the file with, the position moves one byte per call.
                    FileGet(num_fichero, ByteLeido)
                    cadena = cadena & Chr(ByteLeido)
                    ContadorBytes = ContadorBytes + 1
                End While
                ' Checked after the loop, so a read that ends exactly on the file's last byte also
                ' returns False.
                If EOF(num_fichero) Then LeeBytesFichero = False
            Else
                LeeBytesFichero = False
            End If
        End Function

        ''' <summary>
        ''' Parses an Intel HEX file into Contenido and returns a status. It returns 1 when a type
        ''' 01 record is reached with every checksum matching and 2 when some record's checksum
        ''' failed. It returns 3 when a record does not begin with ':', which includes running out
        ''' of file before a type 01 record, and 4 on any run-time error. Parsing continues after a
        ''' checksum failure, and a later 3 or 4 replaces a 2. Cells are overwritten but not cleared
        ''' beforehand.
        ''' </summary>
        Public Function AbreHex(ByVal nombre_archivo As String) As Integer
            Dim aux_orden As String, ByteLeido As String
            Dim SumaLinea As Integer, CheckSum As Integer
            Dim ByteLeidoNat As Integer, LongitudLinea As Integer, OrdenRegistro As Integer, DireccionLinea As Integer
            Dim i As Integer
            Dim FinDeArchivo As Boolean, DireccionActual As Integer

            ' Any run-time error jumps to InterrupcionError, which sets status 4 and closes file
            ' 1.
            On Error GoTo InterrupcionError

            ' File number 1 is fixed, so no other code may hold file number 1 open during the
            ' call. Random mode with a record length of 1 lets LeeBytesFichero read single bytes.
            FileOpen(1, nombre_archivo, OpenMode.Random, OpenAccess.Read, OpenShare.Default, 1)
            ' DireccionActual stays one past the last stored cell. SituaHasta blanks the span
            ' between it and each new record's address.
            DireccionActual = 0
            FinDeArchivo = False
            AbreHex = 1
            ByteLeido = ""
            ' One pass per record. The loop ends at a type 01 record or at the first record that
            ' does not begin with ':'.
            While Not FinDeArchivo
                ' The Boolean result of LeeBytesFichero is not used. End of file shows up here as
                ' an empty string, which fails the ':' test and gives status 3.
                LeeBytesFichero(1, 1, ByteLeido)
                If ByteLeido <> ":" Then
                    FinDeArchivo = True
                    AbreHex = 3
                Else
                    ' SumaLinea collects every byte of the record (the length, both address bytes,
                    ' the type and the data) for the checksum test.
                    SumaLinea = 0
                    LeeBytesFichero(1, 2, ByteLeido)
                    LongitudLinea = ByteHexANat(ByteLeido)
                    SumaLinea = SumaLinea + LongitudLinea
                    LeeBytesFichero(1, 4, ByteLeido)
                    ' The four hex digits give the record's 16-bit load address.
                    DireccionLinea = WordHexANat(ByteLeido)
                    Select Case BitsDato
                        Case 8
                            DireccionLinea = DireccionLinea
                        Case 16
                            ' Sixteen-bit images are addressed in words, so the file's byte
                            ' address is halved: 0x0010 (16) becomes word 8.
                            DireccionLinea = Int(DireccionLinea / 2)
                        Case Else
                    End Select
                    ' The checksum uses the two address bytes as read from the file, before any
                    ' halving.
                    SumaLinea = SumaLinea + ByteHexANat(Left(ByteLeido, 2)) + ByteHexANat(Mid(ByteLeido, 3, 2))
                    LeeBytesFichero(1, 2, ByteLeido)
                    OrdenRegistro = ByteHexANat(ByteLeido)
                    SumaLinea = SumaLinea + OrdenRegistro
                    aux_orden = ByteLeido
                    ' The record type is matched as text, so only "00" and "01" get their own
                    ' branches, and every other type falls through to Case Else.
                    Select Case aux_orden
                        Case "00"
                            Select Case BitsDato
                                Case 8
                                    ' For 8-bit data, each data byte becomes one cell at the
                                    ' running address, which then advances by one.
                                    For i = 1 To LongitudLinea
                                        LeeBytesFichero(1, 2, ByteLeido)
                                        ByteLeidoNat = ByteHexANat(ByteLeido)
                                        SumaLinea = SumaLinea + ByteLeidoNat
                                        SituaHasta(DireccionActual, DireccionLinea, NatAByteHex(ByteLeidoNat))
                                        DireccionLinea = DireccionLinea + 1
                                        ' Keeping DireccionActual one past the last written cell
                                        ' means the next SituaHasta call fills only real gaps. A
                                        ' record whose address lies below it skips the fill and
                                        ' writes directly.
                                        DireccionActual = DireccionLinea
                                    Next
                                Case 16
                                    ' For 16-bit data, each pass consumes one word of four hex
                                    ' digits, and Step 2 follows the byte count. A record length
                                    ' of 16 bytes gives 8 passes and 8 cells.
                                    For i = 1 To LongitudLinea Step 2
                                        LeeBytesFichero(1, 4, ByteLeido)
                                        aux_orden = Left(ByteLeido, 2)
                                        ' The file holds the low byte first, and swapping gives
                                        ' the high-byte-first text the grid uses: "0C94" in the
                                        ' file is stored as "940C".
                                        ByteLeido = Mid(ByteLeido, 3, 2) & aux_orden
                                        ' Both bytes of the word are added to the checksum sum;
                                        ' they are taken from the swapped text, so the order does
                                        ' not change the total.
                                        ByteLeidoNat = ByteHexANat(Left(ByteLeido, 2))
                                        ByteLeidoNat = ByteLeidoNat + ByteHexANat(Mid(ByteLeido, 3, 4))
                                        SumaLinea = SumaLinea + ByteLeidoNat
                                        SituaHasta(DireccionActual, DireccionLinea, ByteLeido)
                                        DireccionLinea = DireccionLinea + 1
                                        DireccionActual = DireccionLinea
                                    Next
                                Case Else
                            End Select
                        ' For the end-of-file record, its checksum is still read and tested below
                        ' before the loop stops.
                        Case "01"
                            FinDeArchivo = True
                        Case Else
                            ' Other record types are read only so the checksum covers their data
                            ' bytes. Their contents change neither the running address nor any
                            ' cell.
                            For i = 1 To LongitudLinea
                                LeeBytesFichero(1, 2, ByteLeido)
                                ByteLeidoNat = ByteHexANat(ByteLeido)
                                SumaLinea = SumaLinea + ByteLeidoNat
                            Next
                    End Select
                    LeeBytesFichero(1, 2, ByteLeido)
                    CheckSum = ByteHexANat(ByteLeido)
                    ' An Intel HEX checksum makes the record's byte sum zero modulo 256. Here
                    ' NatAByteHex of CheckSum + SumaLinea is compared with "00", and a mismatch
                    ' sets status 2 without stopping the parse.
                    If NatAByteHex(CheckSum + SumaLinea) <> "00" Then AbreHex = 2
                    ' Skips two characters after the checksum, so each record line must end in
                    ' exactly two line-end characters for the next ':' to be read in place.
                    LeeBytesFichero(1, 2, ByteLeido)
                End If
            End While

            ' The normal exit closes the file and returns before the error handler.
            FileClose(1)
            Exit Function

InterrupcionError:
            ' Reached only through On Error. Status 4 replaces any earlier status, and the file is
            ' still closed.
            AbreHex = 4
            FileClose(1)
        End Function

        ''' <summary>
        ''' Returns the linear address just past the last non-blank cell, scanning backward from the
        ''' final cell. With 8 columns and the last non-blank cell at row 3, column 5, the result is
        ''' 3*8 + 6 = 30. An image whose cells are all blank returns 0. The quick transfer methods
        ''' use this value as their progress denominator.
        ''' </summary>
        Public Function PrimeraPosicionLibre() As Integer
            Dim i As Integer, j As Integer
            Dim FlagFinalLineaMemoria As Boolean

            FlagFinalLineaMemoria = False
            i = Filas
            Do
                i = i - 1
                j = Columnas
                Do
                    j = j - 1
                    Select Case BitsDato
                        Case 8
                            ' At the first non-blank cell, j moves one past it and the flag ends
                            ' both loops. A hit in the last column gives j = Columnas, so the
                            ' result is the first address of the next row.
                            If Contenido(i, j) <> "FF" Then FlagFinalLineaMemoria = True : j = j + 1
                        Case 16
                            If Contenido(i, j) <> "FFFF" Then FlagFinalLineaMemoria = True : j = j + 1
                        Case Else
                            If Contenido(i, j) <> "FF" Then FlagFinalLineaMemoria = True : j = j + 1
                    End Select
                Loop While j > 0 And Not FlagFinalLineaMemoria
            Loop While i > 0 And Not FlagFinalLineaMemoria
            Return ((i * Columnas) + j)
        End Function

        ''' <summary>
        ''' Sets every cell to the blank value for BitsDato. The constructor calls it, so a new
        ''' image reads as fully blank.
        ''' </summary>
        Public Sub Inicializa()
            Dim i As Integer, j As Integer
            For i = 0 To Filas - 1
                For j = 0 To Columnas - 1
                    Select Case BitsDato
                        Case 8
                            Contenido(i, j) = "FF"
                        Case 16
                            Contenido(i, j) = "FFFF"
                        Case Else
                            Contenido(i, j) = "FF"
                    End Select
                Next
            Next
        End Sub

        ''' <summary>
        ''' ReDim bounds are inclusive, so the grid gets exactly Filas * Columnas cells, which are
        ''' then blanked. Filas and Columnas must be at least 1.
        ''' </summary>
        Public Sub New(ByVal _Filas As Integer, ByVal _Columnas As Integer, ByVal _BitsDato As Integer)
            Filas = _Filas
            Columnas = _Columnas
            BitsDato = _BitsDato
            ReDim Contenido(Filas - 1, Columnas - 1)
            Inicializa()
        End Sub

        ''' <summary>
        ''' Zeroes the geometry and reallocates Contenido with bounds 0, 0, which leaves a one-cell
        ''' array of empty strings rather than no array.
        ''' </summary>
        Public Sub Dispose()
            Filas = 0
            Columnas = 0
            BitsDato = 0
            ReDim Contenido(Filas, Columnas)
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a 16-bit Flash image with an 8-bit Eprom image and holds the routines that program,
    ''' read and verify them on a target device. Flash and Eprom are typed Object, so calls on them
    ''' are late-bound and resolved at run time. Progreso is a 0 to 100 value that changes during
    ''' each transfer.
    ''' </summary>
    Public Class ClasseMemoriaAtmel8
        Public Flash As Object
        Public Eprom As Object
        ''' <summary>
        ''' Updated inside the loops, where Application.DoEvents gives the window a chance to show
        ''' it.
        ''' </summary>
        Public Progreso As Integer

        ''' <summary>
        ''' The default geometry is a Flash of 512 x 8 = 4096 16-bit cells and an Eprom of 64 x 8 =
        ''' 512 8-bit cells. The page size of 0 set here must be replaced before any page-mode
        ''' method is called.
        ''' </summary>
        Public Sub New()
            Flash = New ClasseMemoria(512, 8, 16)
            Eprom = New ClasseMemoria(64, 8, 8)

            Flash.Paginas = 0
            Flash.TamanioPagina = 0
        End Sub

        ''' <summary>
        ''' Custom geometry. Paginas and TamanioPagina keep their default of 0 here, so the caller
        ''' sets them before page-mode use.
        ''' </summary>
        Public Sub New(ByVal FilasFlash As Integer, ByVal ColumnasFlash As Integer, ByVal BitsDatoFlash As Integer, ByVal FilasEprom As Integer, ByVal ColumnasEprom As Integer, ByVal BitsDatoEprom As Integer)
            Flash = New ClasseMemoria(FilasFlash, ColumnasFlash, BitsDatoFlash)
            Eprom = New ClasseMemoria(FilasEprom, ColumnasEprom, BitsDatoEprom)
        End Sub

        ''' <summary>
        ''' Programs only the non-blank Flash cells, word by word, sending the low byte and then the
        ''' high byte to the same word address with a Twd_Flash pause after each word. The address
        ''' counter advances for every cell, blank or not, so each word keeps its linear address.
        ''' Returns False only when ComandoProgrammingEnable does.
        ''' </summary>
        Public Function ProgramacionRapidaFlashAVR8K() As Boolean
            Dim ContadorPosicionLibre As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer, FilaFinalLibre As Integer
            Dim ProgresoAux As Integer

            OrdenError = "00000000"

            ' ActivaProgramacionAVR always runs before the enable command. SetResetNotSelect at
            ' the end runs on both the success and the failure path.
            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionRapidaFlashAVR8K = False
            Else
                ' The address just past the last used cell serves as the progress denominator.
                FilaFinalLibre = Flash.PrimeraPosicionLibre()
                ContadorPosicionLibre = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        If Flash.Contenido(i, j) <> "FFFF" Then
                            ' Mid(cell, 3, 2) is the low byte and Mid(cell, 1, 2) the high byte of
                            ' the four-digit cell.
                            ComandoWriteProgramMemoryBajoAVR(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 3, 2)), OrdenError)
                            ComandoWriteProgramMemoryAltoAVR(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 1, 2)), OrdenError)
                            Pausa(Twd_Flash)
                            ProgresoAux = ContadorPosicionLibre
                        End If
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        ' Progress follows the last written address, and the added 0.1 keeps the
                        ' division defined when the image is blank. With 30 used cells and the
                        ' last write at 29, Int(29 / 30.1 * 100) = 96.
                        Progreso = Int(ProgresoAux / (FilaFinalLibre + 0.1) * 100)
                        ' DoEvents lets pending window messages, such as a repaint that shows
                        ' Progreso, run between words.
                        Application.DoEvents()
                    Next
                Next
                ProgramacionRapidaFlashAVR8K = True
            End If

            ' This reset sits after the If, so Progreso returns to 0 on both paths.
            Progreso = 0

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Page-mode variant. Each non-blank cell is sent through ComandoLoadProgramMemoryPage at
        ''' its offset within the current page. When the offset reaches TamanioPagina,
        ''' ComandoWriteProgramMemoryPageATMega8K is called with the page number, and the offset
        ''' restarts at 0. Blank cells are not loaded but still advance the offset, so page
        ''' boundaries stay aligned with linear addresses.
        ''' </summary>
        Public Function ProgramacionRapidaFlashATMega8K() As Boolean
            Dim FilaFinalLibre As Integer
            Dim ContadorPosicionLibre As Integer, ContadorPaginas As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer
            Dim ProgresoActual As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionRapidaFlashATMega8K = False
            Else
                FilaFinalLibre = Flash.PrimeraPosicionLibre()
                ContadorPosicionLibre = 0
                ContadorPaginas = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        If Flash.Contenido(i, j) <> "FFFF" Then
                            ' The address argument is the in-page offset, not the linear address,
                            ' and the low and high bytes go together in one command.
                            ComandoLoadProgramMemoryPage(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 3, 2)), ByteHexABin(Mid(Flash.Contenido(i, j), 1, 2)), OrdenError)
                            ' Absolute word address = page * page size + offset. With 32-word
                            ' pages, page 3 at offset 5 gives 101.
                            ProgresoActual = (ContadorPaginas * Flash.TamanioPagina) + ContadorPosicionLibre
                        End If
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        ' Pages are written in address order, each page number passed through
                        ' NatAByteBin and followed by a Twd_Flash pause.
                        If ContadorPosicionLibre = Flash.TamanioPagina Then
                            ComandoWriteProgramMemoryPageATMega8K(NatAByteBin(ContadorPaginas), OrdenError)
                            ContadorPaginas = ContadorPaginas + 1
                            ContadorPosicionLibre = 0
                            Pausa(Twd_Flash)
                        End If
                        ' Progress uses the last loaded non-blank address over
                        ' PrimeraPosicionLibre plus 0.1.
                        Progreso = Int((ProgresoActual / (FilaFinalLibre + 0.1)) * 100)
                        Application.DoEvents()
                    Next
                Next
                ProgramacionRapidaFlashATMega8K = True
            End If

            Progreso = 0

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Same walk as ProgramacionRapidaFlashATMega8K, but each full page is written with
        ''' ComandoWriteProgramMemoryPageATMega16K.
        ''' </summary>
        Public Function ProgramacionRapidaFlashATMega16K() As Boolean
            Dim FilaFinalLibre As Integer
            Dim ContadorPosicionLibre As Integer, ContadorPaginas As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer
            Dim ProgresoActual As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionRapidaFlashATMega16K = False
            Else
                FilaFinalLibre = Flash.PrimeraPosicionLibre()
                ContadorPosicionLibre = 0
                ContadorPaginas = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        ' Only non-blank cells are loaded; the offset below still advances for
                        ' every cell.
                        If Flash.Contenido(i, j) <> "FFFF" Then
                            ComandoLoadProgramMemoryPage(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 3, 2)), ByteHexABin(Mid(Flash.Contenido(i, j), 1, 2)), OrdenError)
                            ProgresoActual = (ContadorPaginas * Flash.TamanioPagina) + ContadorPosicionLibre
                        End If
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        ' With 64-word pages, the cell at offset 63 brings the counter to 64 and
                        ' triggers the page write.
                        If ContadorPosicionLibre = Flash.TamanioPagina Then
                            ComandoWriteProgramMemoryPageATMega16K(NatAByteBin(ContadorPaginas), OrdenError)
                            ContadorPaginas = ContadorPaginas + 1
                            ContadorPosicionLibre = 0
                            Pausa(Twd_Flash)
                        End If
                        Progreso = Int((ProgresoActual / (FilaFinalLibre + 0.1)) * 100)
                        Application.DoEvents()
                    Next
                Next
                ProgramacionRapidaFlashATMega16K = True
            End If

            Progreso = 0

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Same walk as ProgramacionRapidaFlashATMega8K, but each full page is written with
        ''' ComandoWriteProgramMemoryPageATMega32K.
        ''' </summary>
        Public Function ProgramacionRapidaFlashATMega32K() As Boolean
            Dim FilaFinalLibre As Integer
            Dim ContadorPosicionLibre As Integer, ContadorPaginas As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer
            Dim ProgresoActual As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionRapidaFlashATMega32K = False
            Else
                FilaFinalLibre = Flash.PrimeraPosicionLibre()
                ContadorPosicionLibre = 0
                ContadorPaginas = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        If Flash.Contenido(i, j) <> "FFFF" Then
                            ComandoLoadProgramMemoryPage(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 3, 2)), ByteHexABin(Mid(Flash.Contenido(i, j), 1, 2)), OrdenError)
                            ProgresoActual = (ContadorPaginas * Flash.TamanioPagina) + ContadorPosicionLibre
                        End If
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        ' The page number passed is ContadorPaginas before it is incremented, so
                        ' the first page written is page 0.
                        If ContadorPosicionLibre = Flash.TamanioPagina Then
                            ComandoWriteProgramMemoryPageATMega32K(NatAByteBin(ContadorPaginas), OrdenError)
                            ContadorPaginas = ContadorPaginas + 1
                            ContadorPosicionLibre = 0
                            Pausa(Twd_Flash)
                        End If
                        Progreso = Int((ProgresoActual / (FilaFinalLibre + 0.1)) * 100)
                        Application.DoEvents()
                    Next
                Next
                ProgramacionRapidaFlashATMega32K = True
            End If

            Progreso = 0

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Same walk as ProgramacionRapidaFlashATMega8K, but each full page is written with
        ''' ComandoWriteProgramMemoryPageATMega64K.
        ''' </summary>
        Public Function ProgramacionRapidaFlashATMega64K() As Boolean
            Dim FilaFinalLibre As Integer
            Dim ContadorPosicionLibre As Integer, ContadorPaginas As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer
            Dim ProgresoActual As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionRapidaFlashATMega64K = False
            Else
                FilaFinalLibre = Flash.PrimeraPosicionLibre()
                ContadorPosicionLibre = 0
                ContadorPaginas = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        If Flash.Contenido(i, j) <> "FFFF" Then
                            ComandoLoadProgramMemoryPage(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 3, 2)), ByteHexABin(Mid(Flash.Contenido(i, j), 1, 2)), OrdenError)
                            ProgresoActual = (ContadorPaginas * Flash.TamanioPagina) + ContadorPosicionLibre
                        End If
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        ' The offset resets to 0 after each write, so it never exceeds
                        ' TamanioPagina - 1 when a cell is loaded.
                        If ContadorPosicionLibre = Flash.TamanioPagina Then
                            ComandoWriteProgramMemoryPageATMega64K(NatAByteBin(ContadorPaginas), OrdenError)
                            ContadorPaginas = ContadorPaginas + 1
                            ContadorPosicionLibre = 0
                            Pausa(Twd_Flash)
                        End If
                        Progreso = Int((ProgresoActual / (FilaFinalLibre + 0.1)) * 100)
                        Application.DoEvents()
                    Next
                Next
                ProgramacionRapidaFlashATMega64K = True
            End If

            Progreso = 0

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Writes every Flash cell, blank ones included, word by word at its linear address with a
        ''' Twd_Flash pause after each word. Progress is updated once per row.
        ''' </summary>
        Public Function ProgramacionCompletaFlashAVR8K() As Boolean
            Dim OrdenError As String
            Dim i As Integer, j As Integer
            Dim FilaFinal As Integer, FilaFinalLibre As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionCompletaFlashAVR8K = False
            Else
                ' The highest linear address; with the default 512 x 8 Flash it is 4095.
                FilaFinal = (Flash.Filas * Flash.Columnas) - 1
                FilaFinalLibre = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        ComandoWriteProgramMemoryBajoAVR(NatAWordBin(FilaFinalLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 3, 2)), OrdenError)
                        ComandoWriteProgramMemoryAltoAVR(NatAWordBin(FilaFinalLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 1, 2)), OrdenError)
                        Pausa(Twd_Flash)
                        FilaFinalLibre = FilaFinalLibre + 1
                    Next
                    ' Per-row progress over the highest address plus 0.1. After 256 rows of 8
                    ' cells, Int(2048 / 4095.1 * 100) = 50.
                    Progreso = Int(FilaFinalLibre / (FilaFinal + 0.1) * 100)
                    Application.DoEvents()
                Next
                ' Progreso is reset only on the success path.
                Progreso = 0
                ProgramacionCompletaFlashAVR8K = True
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Loads every cell, blank ones included, by in-page offset. It calls
        ''' ComandoWriteProgramMemoryPageATMega8K with the page number each time the offset reaches
        ''' TamanioPagina, and updates progress once per row.
        ''' </summary>
        Public Function ProgramacionCompletaFlashATMega8K() As Boolean
            Dim FilaFinal As Integer, FilaFinalLibre As Integer
            Dim ContadorPosicionLibre As Integer, ContadorPaginas As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionCompletaFlashATMega8K = False
            Else
                FilaFinal = (Flash.Filas * Flash.Columnas) - 1

                ContadorPosicionLibre = 0
                ContadorPaginas = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        ComandoLoadProgramMemoryPage(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 3, 2)), ByteHexABin(Mid(Flash.Contenido(i, j), 1, 2)), OrdenError)
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        If ContadorPosicionLibre = Flash.TamanioPagina Then
                            ComandoWriteProgramMemoryPageATMega8K(NatAByteBin(ContadorPaginas), OrdenError)
                            ContadorPaginas = ContadorPaginas + 1
                            ContadorPosicionLibre = 0
                            Pausa(Twd_Flash)
                        End If
                    Next
                    ' Cells sent so far, rebuilt from the page count and the offset: 5 full pages
                    ' of 32 plus offset 8 gives 168.
                    FilaFinalLibre = ContadorPaginas * Flash.TamanioPagina + ContadorPosicionLibre
                    Progreso = Int(FilaFinalLibre / (FilaFinal + 0.1) * 100)
                    Application.DoEvents()
                Next
                Progreso = 0
                ProgramacionCompletaFlashATMega8K = True
            End If

            SetResetNotSelect()
        End Function


        ''' <summary>
        ''' Full-image page-mode walk of ProgramacionCompletaFlashATMega8K, but each page is written
        ''' with ComandoWriteProgramMemoryPageATMega16K.
        ''' </summary>
        Public Function ProgramacionCompletaFlashATMega16K() As Boolean
            Dim FilaFinal As Integer, FilaFinalLibre As Integer
            Dim ContadorPosicionLibre As Integer, ContadorPaginas As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionCompletaFlashATMega16K = False
            Else
                FilaFinal = (Flash.Filas * Flash.Columnas) - 1

                ContadorPosicionLibre = 0
                ContadorPaginas = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        ComandoLoadProgramMemoryPage(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 3, 2)), ByteHexABin(Mid(Flash.Contenido(i, j), 1, 2)), OrdenError)
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        ' A page is written only when the offset equals TamanioPagina.
                        If ContadorPosicionLibre = Flash.TamanioPagina Then
                            ComandoWriteProgramMemoryPageATMega16K(NatAByteBin(ContadorPaginas), OrdenError)
                            ContadorPaginas = ContadorPaginas + 1
                            ContadorPosicionLibre = 0
                            Pausa(Twd_Flash)
                        End If
                    Next
                    FilaFinalLibre = ContadorPaginas * Flash.TamanioPagina + ContadorPosicionLibre
                    Progreso = Int(FilaFinalLibre / (FilaFinal + 0.1) * 100)
                    Application.DoEvents()
                Next
                Progreso = 0
                ProgramacionCompletaFlashATMega16K = True
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Full-image page-mode walk of ProgramacionCompletaFlashATMega8K, but each page is written
        ''' with ComandoWriteProgramMemoryPageATMega32K.
        ''' </summary>
        Public Function ProgramacionCompletaFlashATMega32K() As Boolean
            Dim FilaFinal As Integer, FilaFinalLibre As Integer
            Dim ContadorPosicionLibre As Integer, ContadorPaginas As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionCompletaFlashATMega32K = False
            Else
                FilaFinal = (Flash.Filas * Flash.Columnas) - 1

                ContadorPosicionLibre = 0
                ContadorPaginas = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        ComandoLoadProgramMemoryPage(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 3, 2)), ByteHexABin(Mid(Flash.Contenido(i, j), 1, 2)), OrdenError)
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        If ContadorPosicionLibre = Flash.TamanioPagina Then
                            ComandoWriteProgramMemoryPageATMega32K(NatAByteBin(ContadorPaginas), OrdenError)
                            ContadorPaginas = ContadorPaginas + 1
                            ContadorPosicionLibre = 0
                            Pausa(Twd_Flash)
                        End If
                    Next
                    ' Gives the same count as the number of cells walked so far, because each
                    ' write resets the offset.
                    FilaFinalLibre = ContadorPaginas * Flash.TamanioPagina + ContadorPosicionLibre
                    Progreso = Int(FilaFinalLibre / (FilaFinal + 0.1) * 100)
                    Application.DoEvents()
                Next
                Progreso = 0
                ProgramacionCompletaFlashATMega32K = True
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Full-image page-mode walk of ProgramacionCompletaFlashATMega8K, but each page is written
        ''' with ComandoWriteProgramMemoryPageATMega64K.
        ''' </summary>
        Public Function ProgramacionCompletaFlashATMega64K() As Boolean
            Dim FilaFinal As Integer, FilaFinalLibre As Integer
            Dim ContadorPosicionLibre As Integer, ContadorPaginas As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionCompletaFlashATMega64K = False
            Else
                FilaFinal = (Flash.Filas * Flash.Columnas) - 1

                ContadorPosicionLibre = 0
                ContadorPaginas = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        ComandoLoadProgramMemoryPage(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Mid(Flash.Contenido(i, j), 3, 2)), ByteHexABin(Mid(Flash.Contenido(i, j), 1, 2)), OrdenError)
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        If ContadorPosicionLibre = Flash.TamanioPagina Then
                            ComandoWriteProgramMemoryPageATMega64K(NatAByteBin(ContadorPaginas), OrdenError)
                            ContadorPaginas = ContadorPaginas + 1
                            ContadorPosicionLibre = 0
                            Pausa(Twd_Flash)
                        End If
                    Next
                    ' Progress counts cells sent, whether or not their page has been written yet.
                    FilaFinalLibre = ContadorPaginas * Flash.TamanioPagina + ContadorPosicionLibre
                    Progreso = Int(FilaFinalLibre / (FilaFinal + 0.1) * 100)
                    Application.DoEvents()
                Next
                Progreso = 0
                ProgramacionCompletaFlashATMega64K = True
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Reads every Flash word from the device into Contenido, replacing the image. For each
        ''' word the low part is read first and the high part is placed in front of it, so
        ''' WordBinAHex receives the high bits before the low bits.
        ''' </summary>
        Public Function LecturaCompletaFlash() As Boolean
            Dim FilaFinal As Integer, ContadorPosicionLibre As Integer
            Dim CadenaByte As String, OrdenError As String
            Dim i As Integer, j As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                LecturaCompletaFlash = False
            Else
                FilaFinal = (Flash.Filas * Flash.Columnas) - 1

                ContadorPosicionLibre = 0
                For i = 0 To Flash.Filas - 1
                    For j = 0 To Flash.Columnas - 1
                        CadenaByte = ComandoReadProgramMemoryBajo(NatAWordBin(ContadorPosicionLibre), OrdenError)
                        CadenaByte = ComandoReadProgramMemoryAlto(NatAWordBin(ContadorPosicionLibre), OrdenError) & CadenaByte
                        ' Every cell is overwritten, so afterwards the grid reflects the device
                        ' rather than the last loaded file.
                        Flash.Contenido(i, j) = WordBinAHex(CadenaByte)
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                    Next
                    ' Progress is updated once per row from the count of words read.
                    Progreso = Int(ContadorPosicionLibre / (FilaFinal + 0.1) * 100)
                    Application.DoEvents()
                Next
                Progreso = 0
                LecturaCompletaFlash = True
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Compares every Flash word on the device with the image and stops at the first mismatch.
        ''' It then puts that word's linear address in direccion_error and returns False, or returns
        ''' True when all words match. When ComandoProgrammingEnable fails, it returns False and
        ''' leaves direccion_error unchanged.
        ''' </summary>
        Public Function VerificacionCompletaFlash(ByRef direccion_error As Integer) As Boolean
            Dim FilaFinal As Integer, ContadorPosicionLibre As Integer
            Dim CadenaByte As String, OrdenError As String
            Dim i As Integer, j As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                VerificacionCompletaFlash = False
            Else
                FilaFinal = (Flash.Filas * Flash.Columnas) - 1

                ContadorPosicionLibre = 0
                direccion_error = 0
                VerificacionCompletaFlash = True
                i = 0
                j = 0
                ' The function's own result is the loop flag, so both loops end right after a
                ' mismatch.
                Do While i <= Flash.Filas - 1 And VerificacionCompletaFlash
                    j = 0
                    Do While j <= Flash.Columnas - 1 And VerificacionCompletaFlash
                        CadenaByte = ComandoReadProgramMemoryBajo(NatAWordBin(ContadorPosicionLibre), OrdenError)
                        CadenaByte = ComandoReadProgramMemoryAlto(NatAWordBin(ContadorPosicionLibre), OrdenError) & CadenaByte
                        ' The test is exact text equality between the image cell and WordBinAHex
                        ' of the bits read.
                        If Flash.Contenido(i, j) <> WordBinAHex(CadenaByte) Then
                            VerificacionCompletaFlash = False
                            ' This is a linear word address; its row is Fix(address / Columnas)
                            ' and its column is address Mod Columnas.
                            direccion_error = ContadorPosicionLibre
                        End If
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        j = j + 1
                    Loop
                    Progreso = Int(ContadorPosicionLibre / (FilaFinal + 0.1) * 100)
                    Application.DoEvents()
                    i = i + 1
                Loop
                Progreso = 0
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Works like VerificacionCompletaFlash but reads only cells that are non-blank in the
        ''' image, so device words at blank image addresses are not checked. Progress is measured
        ''' against PrimeraPosicionLibre.
        ''' </summary>
        Public Function VerificacionRapidaFlash(ByRef direccion_error As Integer) As Boolean
            Dim FilaFinal As Integer, ContadorPosicionLibre As Integer
            Dim CadenaByte As String, OrdenError As String
            Dim i As Integer, j As Integer
            Dim ProgresoAux As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                VerificacionRapidaFlash = False
            Else
                ' Here FilaFinal holds the address just past the last used cell, not the highest
                ' address.
                FilaFinal = Flash.PrimeraPosicionLibre()

                ContadorPosicionLibre = 0
                direccion_error = 0
                VerificacionRapidaFlash = True
                i = 0
                j = 0
                Do While i <= Flash.Filas - 1 And VerificacionRapidaFlash
                    j = 0
                    Do While j <= Flash.Columnas - 1 And VerificacionRapidaFlash
                        If Flash.Contenido(i, j) <> "FFFF" Then
                            CadenaByte = ComandoReadProgramMemoryBajo(NatAWordBin(ContadorPosicionLibre), OrdenError)
                            CadenaByte = ComandoReadProgramMemoryAlto(NatAWordBin(ContadorPosicionLibre), OrdenError) & CadenaByte
                            If Flash.Contenido(i, j) <> WordBinAHex(CadenaByte) Then
                                VerificacionRapidaFlash = False
                                direccion_error = ContadorPosicionLibre
                            End If
                            ' Progress moves only on non-blank cells; a run of blank cells keeps
                            ' the last value.
                            ProgresoAux = ContadorPosicionLibre
                        End If
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        Progreso = Int(ProgresoAux / (FilaFinal + 0.1) * 100)
                        Application.DoEvents()
                        j = j + 1
                    Loop
                    i = i + 1
                Loop
                Progreso = 0
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Writes every Eprom byte, blank ones included, at its linear address with a Twd_Eprom
        ''' pause after each byte, and updates progress once per row.
        ''' </summary>
        Public Function ProgramacionCompletaEprom() As Boolean
            Dim FilaFinal As Integer, FilaFinalLibre As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionCompletaEprom = False
            Else
                FilaFinal = (Eprom.Filas * Eprom.Columnas) - 1
                FilaFinalLibre = 0
                For i = 0 To Eprom.Filas - 1
                    For j = 0 To Eprom.Columnas - 1
                        ' Each Eprom cell is a two-digit hex string passed whole to ByteHexABin.
                        ComandoWriteEpromMemory(NatAWordBin(FilaFinalLibre), ByteHexABin(Eprom.Contenido(i, j)), OrdenError)
                        Pausa(Twd_Eprom)
                        FilaFinalLibre = FilaFinalLibre + 1
                    Next
                    Progreso = Int(FilaFinalLibre / (FilaFinal + 0.1) * 100)
                    Application.DoEvents()
                Next
                Progreso = 0
                ProgramacionCompletaEprom = True
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Reads every Eprom byte from the device into Contenido through ByteBinAHex, one command
        ''' per byte, replacing the image.
        ''' </summary>
        Public Function LecturaCompletaEprom() As Boolean
            Dim FilaFinal As Integer, ContadorPosicionLibre As Integer
            Dim CadenaByte As String, OrdenError As String
            Dim i As Integer, j As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                LecturaCompletaEprom = False
            Else
                FilaFinal = (Eprom.Filas * Eprom.Columnas) - 1
                ContadorPosicionLibre = 0
                For i = 0 To Eprom.Filas - 1
                    For j = 0 To Eprom.Columnas - 1
                        CadenaByte = ComandoReadEpromMemory(NatAWordBin(ContadorPosicionLibre), OrdenError)
                        Eprom.Contenido(i, j) = ByteBinAHex(CadenaByte)
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                    Next
                    Progreso = Int(ContadorPosicionLibre / (FilaFinal + 0.1) * 100)
                    Application.DoEvents()
                Next
                Progreso = 0
                LecturaCompletaEprom = True
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Writes only the Eprom cells that differ from "FF". The address counter advances for
        ''' every cell, so addresses stay linear, and progress follows the last written address over
        ''' PrimeraPosicionLibre.
        ''' </summary>
        Public Function ProgramacionRapidaEprom() As Boolean
            Dim ContadorPosicionLibre As Integer
            Dim OrdenError As String
            Dim i As Integer, j As Integer, FilaFinalLibre As Integer
            Dim ProgresoAux As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                ProgramacionRapidaEprom = False
            Else
                FilaFinalLibre = Eprom.PrimeraPosicionLibre()
                ContadorPosicionLibre = 0
                For i = 0 To Eprom.Filas - 1
                    For j = 0 To Eprom.Columnas - 1
                        If Eprom.Contenido(i, j) <> "FF" Then
                            ComandoWriteEpromMemory(NatAWordBin(ContadorPosicionLibre), ByteHexABin(Eprom.Contenido(i, j)), OrdenError)
                            Pausa(Twd_Eprom)
                            ProgresoAux = ContadorPosicionLibre
                        End If
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        ' With a blank image, PrimeraPosicionLibre is 0 and ProgresoAux stays 0;
                        ' the added 0.1 keeps the division defined.
                        Progreso = Int(ProgresoAux / (FilaFinalLibre + 0.1) * 100)
                        Application.DoEvents()
                    Next
                Next
                Progreso = 0
                ProgramacionRapidaEprom = True
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Byte-wide counterpart of VerificacionCompletaFlash: one read per cell, stopping at the
        ''' first mismatch with its linear address in direccion_error.
        ''' </summary>
        Public Function VerificacionCompletaEprom(ByRef direccion_error As Integer) As Boolean
            Dim FilaFinal As Integer, ContadorPosicionLibre As Integer
            Dim CadenaByte As String, OrdenError As String
            Dim i As Integer, j As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                VerificacionCompletaEprom = False
            Else
                FilaFinal = (Eprom.Filas * Eprom.Columnas) - 1

                ContadorPosicionLibre = 0
                direccion_error = 0
                VerificacionCompletaEprom = True
                i = 0
                j = 0
                ' As in the Flash version, the function's result doubles as the loop flag that
                ' stops both loops.
                Do While i <= Eprom.Filas - 1 And VerificacionCompletaEprom
                    j = 0
                    Do While j <= Eprom.Columnas - 1 And VerificacionCompletaEprom
                        CadenaByte = ComandoReadEpromMemory(NatAWordBin(ContadorPosicionLibre), OrdenError)
                        If Eprom.Contenido(i, j) <> ByteBinAHex(CadenaByte) Then
                            VerificacionCompletaEprom = False
                            direccion_error = ContadorPosicionLibre
                        End If
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        j = j + 1
                    Loop
                    Progreso = Int(ContadorPosicionLibre / (FilaFinal + 0.1) * 100)
                    Application.DoEvents()
                    i = i + 1
                Loop
                Progreso = 0
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Checks only the Eprom cells that differ from "FF" and stops at the first mismatch. It
        ''' differs from the Flash version by pausing Trd_Eprom after each read.
        ''' </summary>
        Public Function VerificacionRapidaEprom(ByRef direccion_error As Integer) As Boolean
            Dim FilaFinal As Integer, ContadorPosicionLibre As Integer
            Dim CadenaByte As String, OrdenError As String
            Dim i As Integer, j As Integer
            Dim ProgresoAux As Integer

            OrdenError = "00000000"

            ActivaProgramacionAVR()

            If ComandoProgrammingEnable(OrdenError) = False Then
                VerificacionRapidaEprom = False
            Else
                FilaFinal = Eprom.PrimeraPosicionLibre()

                ContadorPosicionLibre = 0
                direccion_error = 0
                VerificacionRapidaEprom = True
                i = 0
                j = 0
                Do While i <= Eprom.Filas - 1 And VerificacionRapidaEprom
                    j = 0
                    Do While j <= Eprom.Columnas - 1 And VerificacionRapidaEprom
                        If Eprom.Contenido(i, j) <> "FF" Then
                            CadenaByte = ComandoReadEpromMemory(NatAWordBin(ContadorPosicionLibre), OrdenError)
                            If Eprom.Contenido(i, j) <> ByteBinAHex(CadenaByte) Then
                                VerificacionRapidaEprom = False
                                direccion_error = ContadorPosicionLibre
                            End If
                            ProgresoAux = ContadorPosicionLibre
                            ' The pause follows every read of a non-blank cell; blank cells cost
                            ' no device time.
                            Pausa(Trd_Eprom)
                        End If
                        ContadorPosicionLibre = ContadorPosicionLibre + 1
                        Progreso = Int(ProgresoAux / (FilaFinal + 0.1) * 100)
                        Application.DoEvents()
                        j = j + 1
                    Loop
                    i = i + 1
                Loop
                Progreso = 0
            End If

            SetResetNotSelect()
        End Function

        ''' <summary>
        ''' Calls Dispose on both images, shrinking each grid to one cell. The Flash and Eprom
        ''' objects themselves stay assigned.
        ''' </summary>
        Public Sub Dispose()
            Flash.Dispose()
            Eprom.Dispose()
        End Sub
    End Class
End Module
