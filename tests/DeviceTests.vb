''' <summary>
''' The flash and EEPROM jobs of the main window, on the stand-in chip of stubs/inpout32.c, with the
''' images, page values and timings that the main window's chip choice sets, and the track bars'
''' lowest bit timing.
''' </summary>
Public Class DeviceTests

    ''' <summary>The main window on a chip choice, with that chip on the port unless another is named.</summary>
    Private Shared Function Chip(ByVal dialogs As Dialogs, ByVal name As String, Optional ByVal onThePort As String = Nothing) As Form1
        ' The variable must be set before Form1 exists. A value of "none" makes no chip answer, as
        ' NoChipAnswersAndProgrammingSaysSo uses.
        Environment.SetEnvironmentVariable("AVR_CHIP", If(onThePort, name))
        Dim window As Form1 = Dialogs.MainWindow(name)
        ' Choosing a chip sets these shared timing values (1000 for AVR 8k, 1 for the ATmegas).
        ' Zeroing them only after MainWindow keeps the bit timing at its lowest for the jobs that
        ' follow.
        Comunicacion.delay = 0
        Comunicacion.clocks_pulso_sck = 0
        ' This drops the chip-choice messages, so each assert sees only the job's own messages.
        dialogs.Messages.Clear()
        Return window
    End Function

    Private Shared Function Image(ByVal memory As Object) As String()
        ' Contenido is a two-dimensional String array. Cast enumerates it row by row into one flat
        ' array, so two images compare cell by cell.
        Return CType(memory.Contenido, String(,)).Cast(Of String).ToArray()
    End Function

    Private Shared Sub Open(ByVal dialogs As Dialogs, ByVal button As System.Windows.Forms.Button, ByVal ParamArray lines() As String)
        ' Open sets FileToOpen for the file dialog, clicks the open button, checks the success
        ' message and then removes it.
        dialogs.FileToOpen = Dialogs.HexFile(lines)
        button.PerformClick()
        Assert.Equal("El archivo se ha abierto correctamente.", dialogs.Messages.Last())
        dialogs.Messages.RemoveAt(dialogs.Messages.Count - 1)
    End Sub

    <Fact>
    Public Sub FullFlashProgrammingThenFullReadGiveTheImageBackOnTheAvr8kWordPath()
        Using dialogs As New Dialogs
            Dim written As Form1 = Chip(dialogs, "AVR 8k")
            ' Byte address &H1FFE is word &HFFF, the last of the 4096 words held in 512 rows of 8.
            Open(dialogs, written.Button1, Dialogs.Record(0, &HC, &H94, &H34, &H12), Dialogs.Record(&H1FFE, &H55, &HAA))
            written.Button4.PerformClick()
            Assert.Equal({"Ya se puede activar Vcc", "AVR 8K programado."}, dialogs.Messages)
            ' A second window starts from its own image, so equal images show that the data came
            ' from the chip.
            Dim read As Form1 = Chip(dialogs, "AVR 8k")
            read.Button3.PerformClick()
            Assert.Equal({"Ya se puede activar Vcc", "El dispositivo se ha leido correctamente"}, dialogs.Messages)
            Assert.Equal(Image(Dialogs.Images(written).Flash), Image(Dialogs.Images(read).Flash))
            ' Bytes 0C 94 at byte addresses 0 and 1 are shown high byte first, as the word 940C at
            ' word 0.
            Assert.StartsWith(":0000  940C 1234 FFFF", read.TextBox1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub QuickFlashProgrammingOnAnErasedAvr8kWritesTheFileWords()
        Using dialogs As New Dialogs
            Dim window As Form1 = Chip(dialogs, "AVR 8k")
            Open(dialogs, window.Button1, Dialogs.Record(&H20, 1, 2, 3, 4))
            window.Button5.PerformClick()
            window.Button2.PerformClick()
            ' Button5 erases first ("Fin Reset"), so the words outside the file are blank when
            ' Button6 verifies.
            window.Button6.PerformClick()
            ' "Ya se puede activar Vcc" comes before every chip job, so it is filtered out.
            Assert.Equal({"Fin Reset", "AVR 8K programado.", "El contenido se ha verificado correctamente"},
                         dialogs.Messages.Where(Function(m) m <> "Ya se puede activar Vcc"))
        End Using
    End Sub

    <Theory>
    <InlineData("AVR 8k", "AVR 8K programado.")>
    <InlineData("AT-Mega 8k", "ATMega 8K programado.")>
    <InlineData("AT-Mega 16k", "ATMega 16K programado.")>
    <InlineData("AT-Mega 32k", "ATMega 32K programado.")>
    <InlineData("AT-Mega 64k", "ATMega 64K programado.")>
    Public Sub QuickFlashProgrammingOfABlankImageFinishes(ByVal name As String, ByVal message As String)
        Using dialogs As New Dialogs
            Chip(dialogs, name).Button2.PerformClick()
            Assert.Equal({"Ya se puede activar Vcc", message}, dialogs.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' lastPage is the byte address of the last page, (pages − 1) × page words × 2. For AT-Mega 16k
    ''' this is 127 × 64 × 2 = &amp;H3F80.
    ''' </summary>
    <Theory>
    <InlineData("AT-Mega 8k", "ATMega 8K programado.", &H1FC0)>
    <InlineData("AT-Mega 16k", "ATMega 16K programado.", &H3F80)>
    <InlineData("AT-Mega 32k", "ATMega 32K programado.", &H7F80)>
    <InlineData("AT-Mega 64k", "ATMega 64K programado.", &HFF00)>
    Public Sub QuickFlashProgrammingWritesTheFirstAndLastPages(ByVal name As String, ByVal message As String, ByVal lastPage As Integer)
        Using dialogs As New Dialogs
            Dim window As Form1 = Chip(dialogs, name)
            ' Byte 2 is word 1 of the first page, and lastPage + 4 is word 2 of the last page.
            Open(dialogs, window.Button1, Dialogs.Record(2, &H11, &H22), Dialogs.Record(lastPage + 4, &H33, &H44))
            window.Button2.PerformClick()
            ' Button7 is a second verify; FlashVerifyReportsTheAddressOfAWordThatDiffers shows it
            ' reporting what Button6 does.
            window.Button7.PerformClick()
            Assert.Equal({message, "El contenido se ha verificado correctamente"},
                         dialogs.Messages.Where(Function(m) m <> "Ya se puede activar Vcc"))
        End Using
    End Sub

    <Fact>
    Public Sub FullFlashProgrammingWritesEveryPageOfTheAtMega8k()
        Using dialogs As New Dialogs
            Dim window As Form1 = Chip(dialogs, "AT-Mega 8k")
            Open(dialogs, window.Button1, Dialogs.Record(0, 1, 2), Dialogs.Record(&H1FFE, 3, 4))
            window.Button5.PerformClick()
            window.Button4.PerformClick()
            window.Button7.PerformClick()
            Assert.Equal({"Fin Reset", "ATMega 8K programado.", "El contenido se ha verificado correctamente"},
                         dialogs.Messages.Where(Function(m) m <> "Ya se puede activar Vcc"))
        End Using
    End Sub

    <Fact>
    Public Sub FlashVerifyReportsTheAddressOfAWordThatDiffers()
        Using dialogs As New Dialogs
            Dim window As Form1 = Chip(dialogs, "AT-Mega 16k")
            Open(dialogs, window.Button1, Dialogs.Record(0, 1, 2, 3, 4, 5, 6))
            window.Button2.PerformClick()
            ' Only byte 5 changes. Bytes 4 and 5 form word 2, so both verifies report the word
            ' address 0002h.
            Open(dialogs, window.Button1, Dialogs.Record(0, 1, 2, 3, 4, 5, 7))
            window.Button6.PerformClick()
            window.Button7.PerformClick()
            Assert.Equal({"ATMega 16K programado.", "Se ha producido un error de verificacion en la direccion:0002h", "Se ha producido un error de verificacion en la direccion:0002h"},
                         dialogs.Messages.Where(Function(m) m <> "Ya se puede activar Vcc"))
        End Using
    End Sub

    <Fact>
    Public Sub ChipEraseBlanksFlashAndEeprom()
        Using dialogs As New Dialogs
            Dim window As Form1 = Chip(dialogs, "AT-Mega 8k")
            Open(dialogs, window.Button1, Dialogs.Record(&H100, 1, 2))
            ' Button8 loads the EEPROM image and Button10 writes it. Button5 then erases, and
            ' Button3 and Button11 read flash and EEPROM back into the window's images.
            Open(dialogs, window.Button8, Dialogs.Record(&H10, 3))
            window.Button2.PerformClick()
            window.Button10.PerformClick()
            window.Button5.PerformClick()
            window.Button3.PerformClick()
            window.Button11.PerformClick()
            Assert.All(Image(Dialogs.Images(window).Flash), Sub(word) Assert.Equal("FFFF", word))
            Assert.All(Image(Dialogs.Images(window).Eprom), Sub(cell) Assert.Equal("FF", cell))
            Assert.Contains("Fin Reset", dialogs.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub FullEepromProgrammingThenFullReadGiveTheImageBack()
        Using dialogs As New Dialogs
            Dim written As Form1 = Chip(dialogs, "AT-Mega 32k")
            ' AT-Mega 32k has 1024 EEPROM bytes (128 rows × 8), so &H3FF is the last one.
            Open(dialogs, written.Button8, Dialogs.Record(0, &HA1, &HB2), Dialogs.Record(&H3FF, &HC3))
            written.Button9.PerformClick()
            Assert.Equal({"Ya se puede activar Vcc", "El dispositivo se ha programado correctamente"}, dialogs.Messages)
            Dim read As Form1 = Chip(dialogs, "AT-Mega 32k")
            read.Button11.PerformClick()
            Assert.Equal({"Ya se puede activar Vcc", "El dispositivo se ha leido correctamente"}, dialogs.Messages)
            Assert.Equal(Image(Dialogs.Images(written).Eprom), Image(Dialogs.Images(read).Eprom))
            Assert.StartsWith(":0000  A1 B2 FF", read.TextBox2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub QuickEepromProgrammingAndBothVerifies()
        Using dialogs As New Dialogs
            Dim window As Form1 = Chip(dialogs, "AT-Mega 64k")
            ' AT-Mega 64k has 2048 EEPROM bytes (256 rows × 8), so &H7FE and &H7FF are the last
            ' two. The second file changes only &H7FF, which both Button12 and Button13 report.
            Open(dialogs, window.Button8, Dialogs.Record(&H7FE, 1, 2))
            window.Button10.PerformClick()
            window.Button12.PerformClick()
            window.Button13.PerformClick()
            Open(dialogs, window.Button8, Dialogs.Record(&H7FE, 1, 3))
            window.Button12.PerformClick()
            window.Button13.PerformClick()
            Assert.Equal({"El dispositivo se ha programado correctamente", "El contenido se ha verificado correctamente", "El contenido se ha verificado correctamente",
                          "Se ha producido un error de verificacion en la direccion:07FFh", "Se ha producido un error de verificacion en la direccion:07FFh"},
                         dialogs.Messages.Where(Function(m) m <> "Ya se puede activar Vcc"))
        End Using
    End Sub

    <Fact>
    Public Sub NoChipAnswersAndProgrammingSaysSo()
        Using dialogs As New Dialogs
            ' The window is for AVR 8k, but no chip answers, so full programming fails at
            ' initialisation.
            Dim window As Form1 = Chip(dialogs, "AVR 8k", "none")
            window.Button4.PerformClick()
            Assert.Equal({"Ya se puede activar Vcc", "Se ha producido algun error al inicializar el dispositivo."}, dialogs.Messages)
        End Using
    End Sub

End Class
