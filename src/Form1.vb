''' <summary>
''' Loads .hex files into a flash image and an Eprom image, shows each as scrollable hex text, and
''' runs programming, reading, verification and erase on the chip model picked in ComboBox1. Every
''' handler works through the single late-bound Archivo object: its Flash and Eprom parts build the
''' text for TextBox1 and TextBox2, while per-model timings go to the shared fields of BajoNivel and
''' Comunicacion. Archivo must exist before any other handler runs, so Form1_Load builds it. Picking
''' a chip replaces it and rebuilds both views. During each long operation Timer1 copies
''' Archivo.Progreso into ProgressBar1.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Declared without a type, so it is Object and every member access on it is resolved at run
    ''' time; a misspelled member fails only when that line executes. It holds the memory object
    ''' built in Form1_Load or by a chip change, and all later handlers use whichever instance was
    ''' assigned last.
    ''' </summary>
    Private Archivo

    ''' <summary>
    ''' Archivo is still Nothing when the constructor ends and is only assigned in Form1_Load, so
    ''' nothing that touches it may run before the form loads.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Operaciones Principales"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim resultado As Integer

        ' The value returned by ShowDialog is not examined. Clearing FileName first is what lets
        ' the empty check below detect a cancelled dialog.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Archivos hexadecimales (*.hex)|*.hex"
        OpenFileDialog1.ShowDialog()

        If OpenFileDialog1.FileName = "" Then
            MsgBox("No se ha especificado un archivo")
        Else
            Archivo.Flash.Inicializa()
            ' Inicializa resets the flash image before AbreHex reads the file into it. AbreHex
            ' returns a status code that the Select below reports: 1 is success, 2 a checksum
            ' error, 3 a format error, and anything else an unknown error. The view is refreshed
            ' before the message in every case, so the text box shows whatever the image holds
            ' even after an error.
            resultado = Archivo.Flash.AbreHex(OpenFileDialog1.FileName)
            ' 12 rows, as in Form1_Load and the chip change, so the view keeps the rows that the
            ' scroll range is sized for.
            Archivo.Flash.ConfiguraCadenaTextoHEX(16 * 2 + 1, 8, 12)
            ' The text is rendered from row 0 and then again from the current scroll position. The
            ' second render is what the text box finally shows, so the view stays where the user
            ' left the scroll bar.
            Archivo.Flash.RellenaCadenaTextoHEX(0)
            Me.TextBox1.Text = Archivo.Flash.CadenaTextoHEX
            Archivo.Flash.RellenaCadenaTextoHEX(Me.VScrollBar1.Value)
            Me.TextBox1.Text = Archivo.Flash.CadenaTextoHEX
            Select Case resultado
                Case 1
                    MsgBox("El archivo se ha abierto correctamente.")
                Case 2
                    MsgBox("Se ha producido un error de checksum al abrir el fichero.")
                Case 3
                    MsgBox("Se ha generado un error de formato al abrir el fichero.")
                Case Else
                    MsgBox("Se ha producido algun error indeterminado al abrir el fichero.")
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Each scroll rebuilds the whole hex text, passing the scroll value as the start argument of
    ''' RellenaCadenaTextoHEX. No text is kept between scrolls.
    ''' </summary>
    Private Sub VScrollBar1_Scroll_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll

        Archivo.Flash.RellenaCadenaTextoHEX(Me.VScrollBar1.Value)
        Me.TextBox1.Text = Archivo.Flash.CadenaTextoHEX

    End Sub

    ''' <summary>
    ''' Sets the startup state for the "AVR 8k" model: the memory object, both hex views with their
    ''' scroll ranges, the BajoNivel timings, and the two Comunicacion sliders.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Uses the parameterless constructor. A later switch back to "AVR 8k" in the chip combo
        ' uses the constructor with explicit arguments instead.
        Archivo = New Memoria.ClasseMemoriaAtmel8              '8 Kb
        ' The layout must be configured before the fill. FilasTextoHEX, which the range check
        ' below compares against, is read after this call.
        Archivo.Flash.ConfiguraCadenaTextoHEX(16 * 2 + 1, 8, 12)
        Archivo.Flash.RellenaCadenaTextoHEX(0)
        Me.TextBox1.Text = Archivo.Flash.CadenaTextoHEX
        ' The scroll Maximum is total rows minus visible rows, so the furthest position still
        ' fills the view. For example, 512 rows with 12 shown gives a Maximum of 500. When every
        ' row fits, a Maximum of 0 holds the bar at 0.
        If Archivo.Flash.Filas > Archivo.Flash.FilasTextoHEX Then
            Me.VScrollBar1.Maximum = (Archivo.Flash.Filas - Archivo.Flash.FilasTextoHEX)
        Else
            Me.VScrollBar1.Maximum = 0
        End If

        ' These are the AVR 8k defaults for the five shared timing fields. The chip-change handler
        ' overwrites the same five fields for the other models.
        BajoNivel.Twd_Flash = TWD_FLASH_AVR8K
        BajoNivel.Twd_Eprom = TWD_EPROM_AVR8K
        BajoNivel.Trd_Eprom = TRD_EPROM_AVR8K
        BajoNivel.Twd_Erase = TWD_ERASE_AVR8K
        BajoNivel.Tw_Init = TW_INIT_AVR8K

        ' Setting SelectedItem from code does not raise SelectionChangeCommitted. This only shows
        ' the model name and does not rebuild Archivo.
        Me.ComboBox1.SelectedItem = "AVR 8k"
        Me.Label2.Text = "Delay:" & Str(Comunicacion.delay)
        ' Assigning TrackBar.Value in code does not raise its Scroll event. Comunicacion.delay is
        ' therefore set directly on the next line so the slider and the module value agree. The
        ' same pattern is used for TrackBar2 below.
        Me.TrackBar1.Value = DELAY_AVR8K
        Comunicacion.delay = DELAY_AVR8K
        Me.Label6.Text = "Clocks/Sck:" & Str(Comunicacion.clocks_pulso_sck)
        Me.TrackBar2.Value = CLOCKS_PULSO_SCK_AVR8K
        Comunicacion.clocks_pulso_sck = CLOCKS_PULSO_SCK_AVR8K

        Me.TextBox1.SelectionStart = 0


        ' The Eprom view uses 10 visible rows against the flash view's 12. Its scroll range
        ' follows the same rows-minus-visible rule, applied to VScrollBar2.
        Archivo.Eprom.ConfiguraCadenaTextoHEX(16 * 2 + 1, 8, 10)
        Archivo.Eprom.RellenaCadenaTextoHEX(0)
        Me.TextBox2.Text = Archivo.Eprom.CadenaTextoHEX
        If Archivo.Eprom.Filas > Archivo.Eprom.FilasTextoHEX Then
            Me.VScrollBar2.Maximum = (Archivo.Eprom.Filas - Archivo.Eprom.FilasTextoHEX)
        Else
            Me.VScrollBar2.Maximum = 0
        End If
        Me.TextBox2.SelectionStart = 0

        Me.Button1.Focus()

    End Sub

#Region "Modulo Flash"

    ''' <summary>
    ''' Full flash programming dispatches on ComboBox1.Text to the per-model method of Archivo, each
    ''' of which returns a Boolean. Text that matches no Case falls through Case Else with no call
    ''' and no message. The label, progress bar and timer are set before the dispatch and reset
    ''' after it, whichever branch ran.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim resultado As Boolean

        Me.Label4.Text = "Programación completa Flash"
        Me.ProgressBar1.Value = 0
        ' While the timer is enabled, its ticks copy Archivo.Progreso into the bar. It is switched
        ' off and the bar zeroed at the end of the handler.
        Me.Timer1.Enabled = True

        Select Case Me.ComboBox1.Text
            Case "AVR 8k"
                resultado = Archivo.ProgramacionCompletaFlashAVR8K
                If resultado = True Then
                    MsgBox("AVR 8K programado.")
                Else
                    MsgBox("Se ha producido algun error al inicializar el dispositivo.")
                End If
            Case "AT-Mega 8k"
                resultado = Archivo.ProgramacionCompletaFlashATMega8K
                If resultado = True Then
                    MsgBox("ATMega 8K programado.")
                Else
                    MsgBox("Se ha producido algun error al inicializar el dispositivo.")
                End If
            Case "AT-Mega 16k"
                resultado = Archivo.ProgramacionCompletaFlashATMega16K
                If resultado = True Then
                    MsgBox("ATMega 16K programado.")
                Else
                    MsgBox("Se ha producido algun error al inicializar el dispositivo.")
                End If
            Case "AT-Mega 32k"
                resultado = Archivo.ProgramacionCompletaFlashATMega32K
                If resultado = True Then
                    MsgBox("ATMega 32K programado.")
                Else
                    MsgBox("Se ha producido algun error al inicializar el dispositivo.")
                End If
            Case "AT-Mega 64k"
                resultado = Archivo.ProgramacionCompletaFlashATMega64K
                If resultado = True Then
                    MsgBox("ATMega 64K programado.")
                Else
                    MsgBox("Se ha producido algun error al inicializar el dispositivo.")
                End If
            Case Else

        End Select

        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False

    End Sub

    ''' <summary>
    ''' The erase sequence keeps a fixed order: ActivaProgramacionAVR, then programming enable, then
    ''' the chip erase. The erase is sent only if enable returned True. Dato starts as eight zero
    ''' characters and is passed to both commands.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim Dato As String = "00000000"

        Me.Label4.Text = "Reset"
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = True

        ActivaProgramacionAVR()
        If ComandoProgrammingEnable(Dato) = False Then
            MsgBox("No se ha podido establecer la comunicacion.")
        Else
            ComandoChipErase(Dato)
            MsgBox("Fin Reset")
        End If
        ' Runs on both paths, after either the failure message or the erase, so the sequence
        ' always ends with this call.
        SetResetNotSelect()

        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' The slider writes Comunicacion.delay at once, so the next operation uses it. A later chip
    ''' change overwrites it with that model's default.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll

        Comunicacion.delay = Me.TrackBar1.Value
        Me.Label2.Text = "Delay:" & Str(Comunicacion.delay)

    End Sub

    ''' <summary>
    ''' Uses the same dispatch as the full-programming button but calls the ProgramacionRapida
    ''' variants. Unmatched combo text again does nothing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim resultado As Boolean

        Me.Label4.Text = "Programación rapida Flash"
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = True

        Select Case Me.ComboBox1.Text
            Case "AVR 8k"
                resultado = Archivo.ProgramacionRapidaFlashAVR8K
                If resultado = True Then
                    MsgBox("AVR 8K programado.")
                Else
                    MsgBox("Se ha producido algun error al inicializar el dispositivo.")
                End If
            Case "AT-Mega 8k"
                resultado = Archivo.ProgramacionRapidaFlashATMega8K
                If resultado = True Then
                    MsgBox("ATMega 8K programado.")
                Else
                    MsgBox("Se ha producido algun error al inicializar el dispositivo.")
                End If
            Case "AT-Mega 16k"
                resultado = Archivo.ProgramacionRapidaFlashATMega16K
                If resultado = True Then
                    MsgBox("ATMega 16K programado.")
                Else
                    MsgBox("Se ha producido algun error al inicializar el dispositivo.")
                End If
            Case "AT-Mega 32k"
                resultado = Archivo.ProgramacionRapidaFlashATMega32K
                If resultado = True Then
                    MsgBox("ATMega 32K programado.")
                Else
                    MsgBox("Se ha producido algun error al inicializar el dispositivo.")
                End If
            Case "AT-Mega 64k"
                resultado = Archivo.ProgramacionRapidaFlashATMega64K
                If resultado = True Then
                    MsgBox("ATMega 64K programado.")
                Else
                    MsgBox("Se ha producido algun error al inicializar el dispositivo.")
                End If
            Case Else

        End Select


        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim resultado As Boolean

        Me.Label4.Text = "Lectura completa Flash"
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = True

        ' The view is redrawn from row 0 whether or not the read succeeded. After a failure it
        ' therefore shows whatever the flash image holds at that point.
        resultado = Archivo.LecturaCompletaFlash
        If resultado = True Then
            MsgBox("El dispositivo se ha leido correctamente")
        Else
            MsgBox("Se ha producido algun error en la lectura.")
        End If

        Archivo.Flash.RellenaCadenaTextoHEX(0)
        Me.TextBox1.Text = Archivo.Flash.CadenaTextoHEX

        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim ref As Integer
        Dim Resultado As Boolean

        Me.Label4.Text = "Verificación completa Flash"
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = True

        ' ref starts at 0 and is passed to the verification call. After a failed check it is shown
        ' through NatAWordHex with an "h" suffix as the address in the message. After success it
        ' is not used.
        Resultado = Archivo.VerificacionCompletaFlash(ref)

        If Resultado = True Then
            MsgBox("El contenido se ha verificado correctamente")
        Else
            MsgBox("Se ha producido un error de verificacion en la direccion:" & NatAWordHex(ref) & "h")
        End If

        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim resultado As Boolean
        Dim ref As Integer

        Me.Label4.Text = "Verificación rapida Flash"
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = True

        ' Same reporting as the full verification: on failure, ref is formatted by NatAWordHex and
        ' shown as the address.
        resultado = Archivo.VerificacionRapidaFlash(ref)

        If resultado = True Then
            MsgBox("El contenido se ha verificado correctamente")
        Else
            MsgBox("Se ha producido un error de verificacion en la direccion:" & NatAWordHex(ref) & "h")
        End If

        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False

    End Sub

#End Region

#Region "Modulo Eeprom"

    ''' <summary>
    ''' Works like the flash loader but renders only once, at VScrollBar2's current position. It
    ''' does not call ConfiguraCadenaTextoHEX, so the Eprom layout set in Form1_Load or by the last
    ''' chip change stays in force.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim resultado As Integer

        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Archivos hexadecimales (*.hex)|*.hex"
        OpenFileDialog1.ShowDialog()

        If OpenFileDialog1.FileName = "" Then
            MsgBox("No se ha especificado un archivo")
        Else

            Archivo.Eprom.Inicializa()
            resultado = Archivo.Eprom.AbreHex(OpenFileDialog1.FileName)
            Archivo.Eprom.RellenaCadenaTextoHEX(Me.VScrollBar2.Value)
            Me.TextBox2.Text = Archivo.Eprom.CadenaTextoHEX
            Select Case resultado
                Case 1
                    MsgBox("El archivo se ha abierto correctamente.")
                Case 2
                    MsgBox("Se ha producido un error de checksum al abrir el fichero.")
                Case 3
                    MsgBox("Se ha generado un error de formato al abrir el fichero.")
                Case Else
                    MsgBox("Se ha producido algun error indeterminado al abrir el fichero.")
            End Select
        End If

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim Resultado As Boolean

        Me.Label4.Text = "Programación Completa EEprom"
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = True

        ' Unlike flash programming, this Eprom call does not depend on the combo text; the same
        ' method runs for every model.
        Resultado = Archivo.ProgramacionCompletaEprom
        If Resultado = True Then
            MsgBox("El dispositivo se ha programado correctamente")
        Else
            MsgBox("Se ha producido algun error al programar el dispositivo.")
        End If

        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False

    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim resultado As Boolean

        Me.Label4.Text = "Lectura completa Eeprom"
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = True

        resultado = Archivo.LecturaCompletaEprom
        If resultado = True Then
            MsgBox("El dispositivo se ha leido correctamente")
        Else
            MsgBox("Se ha producido algun error en la lectura.")
        End If

        ' The Eprom view is redrawn from row 0 after the read, whatever its result.
        Archivo.Eprom.RellenaCadenaTextoHEX(0)
        Me.TextBox2.Text = Archivo.Eprom.CadenaTextoHEX

        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False

    End Sub

    Private Sub VScrollBar2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar2.Scroll

        Archivo.Eprom.RellenaCadenaTextoHEX(Me.VScrollBar2.Value)
        Me.TextBox2.Text = Archivo.Eprom.CadenaTextoHEX

    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox(NatAWordHex(Me.VScrollBar2.Value))
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim resultado As Boolean

        Me.Label4.Text = "Programación rápida EEprom"
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = True

        ' The fast Eprom variant returns a Boolean and is reported with the same messages as full
        ' Eprom programming.
        resultado = Archivo.ProgramacionRapidaEprom
        If resultado = True Then
            MsgBox("El dispositivo se ha programado correctamente")
        Else
            MsgBox("Se ha producido algun error al programar el dispositivo.")
        End If

        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim ref As Integer
        Dim Resultado As Boolean

        Me.Label4.Text = "Verificación completa Eeprom"
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = True

        ' Eprom verification reports a failing address through ref, formatted the same way as in
        ' the flash checks.
        Resultado = Archivo.VerificacionCompletaEprom(ref)

        If Resultado = True Then
            MsgBox("El contenido se ha verificado correctamente")
        Else
            MsgBox("Se ha producido un error de verificacion en la direccion:" & NatAWordHex(ref) & "h")
        End If

        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim resultado As Boolean
        Dim ref As Integer

        Me.Label4.Text = "Verificación rápida Eeprom"
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = True

        resultado = Archivo.VerificacionRapidaEprom(ref)
        If resultado = True Then
            MsgBox("El contenido se ha verificado correctamente")
        Else
            MsgBox("Se ha producido un error de verificacion en la direccion:" & NatAWordHex(ref) & "h")
        End If

        Me.Label4.Text = ""
        Me.ProgressBar1.Value = 0
        Me.Timer1.Enabled = False
    End Sub

#End Region


#End Region

    ''' <summary>
    ''' The assignment throws if Archivo.Progreso falls outside ProgressBar1's Minimum..Maximum
    ''' range, so Progreso must stay within the bar's configured range.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.ProgressBar1.Value = Archivo.Progreso
    End Sub

    ''' <summary>
    ''' Each model first asks for OK/Cancel. Only on OK are the timings, sliders, labels and Archivo
    ''' replaced. In the constructor calls, only the first and fourth arguments vary by model
    ''' (512/64, 512/64, 1024/64, 2048/128, 4096/256). The last four of the ATMega 8k arguments are
    ''' 16, 64, 8, 8.
    ''' </summary>
    Private Sub ComboBox1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectionChangeCommitted

        Dim res As String = Me.ComboBox1.SelectedItem.ToString
        Dim Ok As MsgBoxResult

        Select Case res

            Case "AVR 8k"
                Ok = MsgBox("Se va a reinicializar el contenido de las memorias.", MsgBoxStyle.OkCancel)
                If Ok = MsgBoxResult.Ok Then
                    BajoNivel.Twd_Flash = TWD_FLASH_AVR8K
                    BajoNivel.Twd_Eprom = TWD_EPROM_AVR8K
                    BajoNivel.Trd_Eprom = TRD_EPROM_AVR8K
                    BajoNivel.Twd_Erase = TWD_ERASE_AVR8K
                    BajoNivel.Tw_Init = TW_INIT_AVR8K
                    Me.TrackBar1.Value = DELAY_AVR8K
                    Comunicacion.delay = DELAY_AVR8K
                    Me.TrackBar2.Value = CLOCKS_PULSO_SCK_AVR8K
                    Comunicacion.clocks_pulso_sck = CLOCKS_PULSO_SCK_AVR8K
                    Me.Label2.Text = "Delay:" & Str(Comunicacion.delay)
                    Me.Label6.Text = "Clocks/Sck:" & Str(Comunicacion.clocks_pulso_sck)
                    Archivo = New Memoria.ClasseMemoriaAtmel8(512, 8, 16, 64, 8, 8)
                    ' For AVR 8k, both Paginas and TamanioPagina are set to 0, while every ATMega
                    ' case sets both to nonzero values.
                    Archivo.Flash.Paginas = 0
                    Archivo.Flash.TamanioPagina = 0
                    MsgBox("Memoria AVR 8K inicializada.")
                End If
            Case "AT-Mega 8k"
                Ok = MsgBox("Se va a reinicializar el contenido de las memorias.", MsgBoxStyle.OkCancel)
                If Ok = MsgBoxResult.Ok Then
                    BajoNivel.Twd_Flash = TWD_FLASH_ATMEGA8K
                    BajoNivel.Twd_Eprom = TWD_EPROM_ATMEGA8K
                    BajoNivel.Trd_Eprom = TRD_EPROM_ATMEGA8K
                    BajoNivel.Twd_Erase = TWD_ERASE_ATMEGA8K
                    BajoNivel.Tw_Init = TW_INIT_ATMEGA8K
                    Me.TrackBar1.Value = DELAY_ATMEGA8K
                    Comunicacion.delay = DELAY_ATMEGA8K
                    Me.TrackBar2.Value = CLOCKS_PULSO_SCK_ATMEGA8K
                    Comunicacion.clocks_pulso_sck = CLOCKS_PULSO_SCK_ATMEGA8K
                    Me.Label2.Text = "Delay:" & Str(Comunicacion.delay)
                    Me.Label6.Text = "Clocks/Sck:" & Str(Comunicacion.clocks_pulso_sck)
                    Archivo = New Memoria.ClasseMemoriaAtmel8(512, 8, 16, 64, 8, 8)
                    ' Page size times page count is 32 × 128 = 4096 here. The product doubles with
                    ' each larger model: 64 × 128 = 8192 for 16k, 64 × 256 = 16384 for 32k, and
                    ' 128 × 256 = 32768 for 64k.
                    Archivo.Flash.TamanioPagina = (16 * 2)
                    Archivo.Flash.Paginas = (64 * 2)
                    MsgBox("Memoria ATMega 8K inicializada.")
                End If
            Case "AT-Mega 16k"
                Ok = MsgBox("Se va a reinicializar el contenido de las memorias.", MsgBoxStyle.OkCancel)
                If Ok = MsgBoxResult.Ok Then
                    BajoNivel.Twd_Flash = TWD_FLASH_ATMEGA16K
                    BajoNivel.Twd_Eprom = TWD_EPROM_ATMEGA16K
                    BajoNivel.Trd_Eprom = TRD_EPROM_ATMEGA16K
                    BajoNivel.Twd_Erase = TWD_ERASE_ATMEGA16K
                    BajoNivel.Tw_Init = TW_INIT_ATMEGA16K
                    Me.TrackBar1.Value = DELAY_ATMEGA16K
                    Comunicacion.delay = DELAY_ATMEGA16K
                    Me.TrackBar2.Value = CLOCKS_PULSO_SCK_ATMEGA16K
                    Comunicacion.clocks_pulso_sck = CLOCKS_PULSO_SCK_ATMEGA16K
                    Me.Label2.Text = "Delay:" & Str(Comunicacion.delay)
                    Me.Label6.Text = "Clocks/Sck:" & Str(Comunicacion.clocks_pulso_sck)
                    Archivo = New Memoria.ClasseMemoriaAtmel8(1024, 8, 16, 64, 8, 8)
                    Archivo.Flash.TamanioPagina = (32 * 2)
                    Archivo.Flash.Paginas = (64 * 2)
                    MsgBox("Memoria ATMega 16K inicializada.")
                End If
            Case "AT-Mega 32k"
                Ok = MsgBox("Se va a reinicializar el contenido de las memorias.", MsgBoxStyle.OkCancel)
                If Ok = MsgBoxResult.Ok Then
                    BajoNivel.Twd_Flash = TWD_FLASH_ATMEGA32K
                    BajoNivel.Twd_Eprom = TWD_EPROM_ATMEGA32K
                    BajoNivel.Trd_Eprom = TRD_EPROM_ATMEGA32K
                    BajoNivel.Twd_Erase = TWD_ERASE_ATMEGA32K
                    BajoNivel.Tw_Init = TW_INIT_ATMEGA32K
                    Me.TrackBar1.Value = DELAY_ATMEGA32K
                    Comunicacion.delay = DELAY_ATMEGA32K
                    Me.TrackBar2.Value = CLOCKS_PULSO_SCK_ATMEGA32K
                    Comunicacion.clocks_pulso_sck = CLOCKS_PULSO_SCK_ATMEGA32K
                    Me.Label2.Text = "Delay:" & Str(Comunicacion.delay)
                    Me.Label6.Text = "Clocks/Sck:" & Str(Comunicacion.clocks_pulso_sck)
                    Archivo = New Memoria.ClasseMemoriaAtmel8(2048, 8, 16, 128, 8, 8)
                    Archivo.Flash.TamanioPagina = (32 * 2)
                    Archivo.Flash.Paginas = (64 * 4)
                    MsgBox("Memoria ATMega 32K inicializada.")
                End If
            Case "AT-Mega 64k"
                Ok = MsgBox("Se va a reinicializar el contenido de las memorias.", MsgBoxStyle.OkCancel)
                If Ok = MsgBoxResult.Ok Then
                    BajoNivel.Twd_Flash = TWD_FLASH_ATMEGA64K
                    BajoNivel.Twd_Eprom = TWD_EPROM_ATMEGA64K
                    BajoNivel.Trd_Eprom = TRD_EPROM_ATMEGA64K
                    BajoNivel.Twd_Erase = TWD_ERASE_ATMEGA64K
                    BajoNivel.Tw_Init = TW_INIT_ATMEGA64K
                    Me.TrackBar1.Value = DELAY_ATMEGA64K
                    Comunicacion.delay = DELAY_ATMEGA64K
                    Me.TrackBar2.Value = CLOCKS_PULSO_SCK_ATMEGA64K
                    Comunicacion.clocks_pulso_sck = CLOCKS_PULSO_SCK_ATMEGA64K
                    Me.Label2.Text = "Delay:" & Str(Comunicacion.delay)
                    Me.Label6.Text = "Clocks/Sck:" & Str(Comunicacion.clocks_pulso_sck)
                    Archivo = New Memoria.ClasseMemoriaAtmel8(4096, 8, 16, 256, 8, 8)
                    Archivo.Flash.TamanioPagina = (64 * 2)
                    Archivo.Flash.Paginas = (64 * 4)
                    MsgBox("Memoria ATMega 64K inicializada.")
                End If
            Case Else
        End Select

        ' Runs after the Select for every selection, including Cancel and unlisted items. It
        ' rebuilds both views and both scroll ranges from whichever Archivo is current, so the
        ' ranges match that object's row counts.
        Archivo.Flash.ConfiguraCadenaTextoHEX(16 * 2 + 1, 8, 12)
        Archivo.Flash.RellenaCadenaTextoHEX(0)
        Me.TextBox1.Text = Archivo.Flash.CadenaTextoHEX
        If Archivo.Flash.Filas > Archivo.Flash.FilasTextoHEX Then
            Me.VScrollBar1.Maximum = (Archivo.Flash.Filas - Archivo.Flash.FilasTextoHEX)
        Else
            Me.VScrollBar1.Maximum = 0
        End If

        Archivo.Eprom.ConfiguraCadenaTextoHEX(16 * 2 + 1, 8, 10)
        Archivo.Eprom.RellenaCadenaTextoHEX(0)
        Me.TextBox2.Text = Archivo.Eprom.CadenaTextoHEX
        If Archivo.Eprom.Filas > Archivo.Eprom.FilasTextoHEX Then
            Me.VScrollBar2.Maximum = (Archivo.Eprom.Filas - Archivo.Eprom.FilasTextoHEX)
        Else
            Me.VScrollBar2.Maximum = 0
        End If

        Me.TextBox2.SelectionStart = 0

    End Sub

    ''' <summary>
    ''' Opens the fuse-bit window that matches the model. The 16k and 32k entries share
    ''' FusesAtmega16_32, and AVR 8k gets a message instead of a window. Form is Object, so Show is
    ''' bound at run time, and each click opens another non-modal window.
    ''' </summary>
    Private Sub Button14_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim Form As Object

        Select Case Me.ComboBox1.Text
            Case "AVR 8k"
                MsgBox("Este modelo no permite acceder a los fuse bits mediante el protocolo de programación serie ")
            Case "AT-Mega 8k"
                Form = New FusesAtmega85XX
                Form.Show()
            Case "AT-Mega 16k"
                Form = New FusesAtmega16_32
                Form.Show()
            Case "AT-Mega 32k"
                Form = New FusesAtmega16_32
                Form.Show()
            Case "AT-Mega 64k"
                Form = New FusesAtmega64
                Form.Show()
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' The 8k, 16k and 32k ATMega entries share LockBitsAtmega85XX_16_32. AVR 8k and 64k only show
    ''' a message.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim Form As Object

        Select Case Me.ComboBox1.Text
            Case "AVR 8k"
                MsgBox("No implementado")
            Case "AT-Mega 8k"
                Form = New LockBitsAtmega85XX_16_32
                Form.Show()
            Case "AT-Mega 16k"
                Form = New LockBitsAtmega85XX_16_32
                Form.Show()
            Case "AT-Mega 32k"
                Form = New LockBitsAtmega85XX_16_32
                Form.Show()
            Case "AT-Mega 64k"
                MsgBox("No implementado")
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Writes Comunicacion.clocks_pulso_sck immediately, so the next operation uses it. A chip
    ''' change later replaces it with that model's default.
    ''' </summary>
    Private Sub TrackBar2_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar2.Scroll

        Comunicacion.clocks_pulso_sck = Me.TrackBar2.Value
        Me.Label6.Text = "Clocks/Sck:" & Str(Comunicacion.clocks_pulso_sck)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub
End Class
