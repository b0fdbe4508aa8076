<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The jobs of the main window that need no chip.</summary>
Public Class MainWindowTests

    <Fact>
    Public Sub StartsOnAvr8kWithBlankViews()
        ' A Dialogs with no replies answers "OK" to every box.
        Using dialogs As New Dialogs, window As Form1 = Dialogs.MainWindow("AVR 8k")
            Assert.Equal("AVR 8k", window.ComboBox1.Text)
            ' Each view line holds 8 cells, and its prefix is the word or byte address of the
            ' first cell.
            Assert.StartsWith(":0000  FFFF FFFF FFFF FFFF FFFF FFFF FFFF FFFF" & vbCrLf & ":0008 ", window.TextBox1.Text)
            Assert.StartsWith(":0000  FF FF FF FF FF FF FF FF" & vbCrLf & ":0008 ", window.TextBox2.Text)
            Assert.Equal("Delay: 1000", window.Label2.Text)
            Assert.Equal("Clocks/Sck: 8", window.Label6.Text)
            Assert.Empty(dialogs.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub FlashOpenShowsTheFileInTheView()
        Using dialogs As New Dialogs, window As Form1 = Dialogs.MainWindow("AVR 8k")
            ' Byte address &H10 is word 8. Bytes 0C 94, 2A 00 and 01 02 show as 940C, 002A and
            ' 0201 on the ":0008" line.
            dialogs.FileToOpen = Dialogs.HexFile(Dialogs.Record(&H10, &HC, &H94, &H2A, 0, 1, 2))
            window.Button1.PerformClick()
            Assert.Equal({"El archivo se ha abierto correctamente."}, dialogs.Messages)
            Assert.StartsWith(":0000  FFFF FFFF FFFF FFFF FFFF FFFF FFFF FFFF" & vbCrLf &
                              ":0008  940C 002A 0201 FFFF FFFF FFFF FFFF FFFF" & vbCrLf, window.TextBox1.Text)
            ' The flash view shows 13 rows at the top. At the bottom only 12 remain
            ' (ScrollBarsMoveTheViews).
            Assert.Equal(13, window.TextBox1.Lines.Count(Function(l) l.StartsWith(":")))
        End Using
    End Sub

    <Fact>
    Public Sub EepromOpenShowsTheFileInTheView()
        Using dialogs As New Dialogs, window As Form1 = Dialogs.MainWindow("AVR 8k")
            dialogs.FileToOpen = Dialogs.HexFile(Dialogs.Record(3, &H11, &H22), Dialogs.Record(&H1FF, &H33))
            window.Button8.PerformClick()
            Assert.Equal({"El archivo se ha abierto correctamente."}, dialogs.Messages)
            ' Byte 3 is column 3 of row 0. Byte &H1FF = 511 = 63 × 8 + 7, which gives
            ' Contenido(63, 7).
            Assert.StartsWith(":0000  FF FF FF 11 22 FF FF FF" & vbCrLf, window.TextBox2.Text)
            Assert.Equal("33", Dialogs.Images(window).Eprom.Contenido(63, 7))
        End Using
    End Sub

    <Theory>
    <InlineData("flash", ":0400000001020304F3", "Se ha producido un error de checksum al abrir el fichero.")>
    <InlineData("eeprom", ":0400000001020304F3", "Se ha producido un error de checksum al abrir el fichero.")>
    <InlineData("flash", "0400000001020304F2", "Se ha generado un error de formato al abrir el fichero.")>
    Public Sub OpenReportsABadFile(ByVal memory As String, ByVal line As String, ByVal message As String)
        Using dialogs As New Dialogs, window As Form1 = Dialogs.MainWindow("AVR 8k")
            dialogs.FileToOpen = Dialogs.HexFile(line)
            If memory = "flash" Then window.Button1.PerformClick() Else window.Button8.PerformClick()
            Assert.Equal({message}, dialogs.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub AFileThatCannotBeOpenedGivesCode4()
        ' Random mode creates a missing file, so the open fails only where its folder is missing.
        Dim image As New Memoria.ClasseMemoria(512, 8, 16)
        Assert.Equal(4, image.AbreHex(Path.Combine(Path.GetTempPath(), "no-such-folder", "file.hex")))
    End Sub

    <Fact>
    Public Sub OpenWithNoFileChosenSaysSo()
        Using dialogs As New Dialogs, window As Form1 = Dialogs.MainWindow("AVR 8k")
            ' FileToOpen is Nothing here, so Dialogs cancels the file dialog.
            window.Button1.PerformClick()
            Assert.Equal({"No se ha especificado un archivo"}, dialogs.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ScrollBarsMoveTheViews()
        Using dialogs As New Dialogs, window As Form1 = Dialogs.MainWindow("AVR 8k")
            ' For AVR 8k, 500 is VScrollBar1's maximum (512 − 12) and 54 is VScrollBar2's (64 −
            ' 10). The views then start at rows 500 (&HFA0 / 8) and 54 (&H1B0 / 8).
            window.VScrollBar1.Value = 500
            ' Setting Value alone does not redraw the view; the Scroll event does, so OnScroll is
            ' raised.
            Dialogs.Raise(window.VScrollBar1, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, 500))
            window.VScrollBar2.Value = 54
            Dialogs.Raise(window.VScrollBar2, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, 54))
            Assert.Equal(12, window.TextBox1.Lines.Count(Function(l) l.StartsWith(":")))
            Assert.StartsWith(":0FA0 ", window.TextBox1.Text)
            Assert.EndsWith(":0FF8  FFFF FFFF FFFF FFFF FFFF FFFF FFFF FFFF" & vbCrLf, window.TextBox1.Text)
            Assert.StartsWith(":01B0 ", window.TextBox2.Text)
            Assert.EndsWith(":01F8  FF FF FF FF FF FF FF FF" & vbCrLf, window.TextBox2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TrackBarsSetTheBitTiming()
        Using dialogs As New Dialogs, window As Form1 = Dialogs.MainWindow("AVR 8k")
            ' Each track bar takes effect only through its Scroll event, which sets the shared
            ' value and the label.
            window.TrackBar1.Value = 2500
            Dialogs.Raise(window.TrackBar1, "OnScroll", EventArgs.Empty)
            window.TrackBar2.Value = 3
            Dialogs.Raise(window.TrackBar2, "OnScroll", EventArgs.Empty)
            Assert.Equal(2500, Comunicacion.delay)
            Assert.Equal("Delay: 2500", window.Label2.Text)
            Assert.Equal(3, Comunicacion.clocks_pulso_sck)
            Assert.Equal("Clocks/Sck: 3", window.Label6.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Flash rows × 8 words = page size × pages; for AT-Mega 64k, 4096 × 8 = 128 × 256. EEPROM rows
    ''' hold 8 bytes each.
    ''' </summary>
    <Theory>
    <InlineData("AT-Mega 8k", 512, 32, 128, 64, "Memoria ATMega 8K inicializada.")>
    <InlineData("AT-Mega 16k", 1024, 64, 128, 64, "Memoria ATMega 16K inicializada.")>
    <InlineData("AT-Mega 32k", 2048, 64, 256, 128, "Memoria ATMega 32K inicializada.")>
    <InlineData("AT-Mega 64k", 4096, 128, 256, 256, "Memoria ATMega 64K inicializada.")>
    Public Sub ChoosingAChipRebuildsTheImages(ByVal chip As String, ByVal flashRows As Integer, ByVal pageSize As Integer,
                                              ByVal pages As Integer, ByVal eepromRows As Integer, ByVal message As String)
        Using dialogs As New Dialogs, window As Form1 = Dialogs.MainWindow(chip)
            Dim images = Dialogs.Images(window)
            Assert.Equal({"Se va a reinicializar el contenido de las memorias.", message}, dialogs.Messages)
            Assert.Equal(flashRows, images.Flash.Filas)
            Assert.Equal(pageSize, images.Flash.TamanioPagina)
            Assert.Equal(pages, images.Flash.Paginas)
            Assert.Equal(eepromRows, images.Eprom.Filas)
            ' The scroll maxima leave 12 flash rows and 10 EEPROM rows in view at the bottom.
            Assert.Equal(flashRows - 12, window.VScrollBar1.Maximum)
            Assert.Equal(eepromRows - 10, window.VScrollBar2.Maximum)
            Assert.Equal(1, Comunicacion.delay)
            Assert.Equal(1, BajoNivel.Twd_Flash)
        End Using
    End Sub

    <Fact>
    Public Sub BackToAvr8kAndCancelKeepTheImages()
        ' Four "OK" replies answer the two messages of each of the first two choices. The fifth
        ' message, the warning for the 32k choice, gets "Cancel".
        Using dialogs As New Dialogs("OK", "OK", "OK", "OK", "Cancel"), window As Form1 = Dialogs.MainWindow("AT-Mega 64k")
            window.ComboBox1.SelectedItem = "AVR 8k"
            Dialogs.Raise(window.ComboBox1, "OnSelectionChangeCommitted", EventArgs.Empty)
            Dim avr8k = Dialogs.Images(window)
            Assert.Equal(512, avr8k.Flash.Filas)
            ' The AVR 8k image has page size 0 and sets delay 1000 and Twd_Flash 5.
            Assert.Equal(0, avr8k.Flash.TamanioPagina)
            Assert.Equal(1000, Comunicacion.delay)
            Assert.Equal(5, BajoNivel.Twd_Flash)
            window.ComboBox1.SelectedItem = "AT-Mega 32k"
            Dialogs.Raise(window.ComboBox1, "OnSelectionChangeCommitted", EventArgs.Empty)
            ' After Cancel, the window keeps the same image object, the same delay and the same
            ' scroll maximum (512 − 12 = 500).
            Assert.Same(avr8k, Dialogs.Images(window))
            Assert.Equal(1000, Comunicacion.delay)
            Assert.Equal(500, window.VScrollBar1.Maximum)
            Assert.Equal("Memoria AVR 8K inicializada.", dialogs.Messages(3))
            Assert.Equal(5, dialogs.Messages.Count)
        End Using
    End Sub

End Class
