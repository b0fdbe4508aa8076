''' <summary>
''' Fuse bytes of the ATmega64: the high and low bytes of FusesAtmega16_32, plus the extended byte,
''' whose bit 1 is M103C and bit 0 WDTON.
''' </summary>
Public Class FusesAtmega64
    Inherits FusesAtmega16_32

    ''' <summary>
    ''' The Friend WithEvents fields let the Handles clauses below bind to Button7 and Button8. They
    ''' also let FuseWindowTests tick CheckBox17 and CheckBox18 and click Button7 directly.
    ''' </summary>
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox17 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox18 As System.Windows.Forms.CheckBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button

    ''' <summary>
    ''' MyBase.New runs first, so the inherited high and low byte controls already exist. These five
    ''' are then added beside them within one SuspendLayout/ResumeLayout pair. A width of 304 holds
    ''' the new column, which ends at x 296 (208 + 88).
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckBox17 = New System.Windows.Forms.CheckBox
        Me.CheckBox18 = New System.Windows.Forms.CheckBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label3.Location = New System.Drawing.Point(200, 8)
        Me.Label3.Size = New System.Drawing.Size(104, 16)
        Me.Label3.Text = "Fuse extended byte"
        ' The extended byte's two bits stand on the rows of bits 1 and 0 of the other bytes.
        Me.CheckBox17.Location = New System.Drawing.Point(208, 128)
        Me.CheckBox17.Size = New System.Drawing.Size(88, 16)
        Me.CheckBox17.Text = "M103C"
        Me.CheckBox18.Location = New System.Drawing.Point(208, 144)
        Me.CheckBox18.Size = New System.Drawing.Size(88, 16)
        Me.CheckBox18.Text = "WDTON"
        Me.Button7.Location = New System.Drawing.Point(208, 168)
        Me.Button7.Size = New System.Drawing.Size(88, 24)
        Me.Button7.Text = "Programar"
        Me.Button8.Location = New System.Drawing.Point(208, 200)
        Me.Button8.Size = New System.Drawing.Size(88, 24)
        Me.Button8.Text = "Leer"
        ' FuseWindowTests.Press finds buttons by the captions "Programar" and "Leer". A press
        ' there clicks these buttons and also any inherited button with the same caption.
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button8, Me.Button7, Me.CheckBox18, Me.CheckBox17, Me.Label3})
        Me.ClientSize = New System.Drawing.Size(304, 261)
        Me.Text = "Fuses Atmega64"
        Me.ResumeLayout(False)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim Comando As String
        Dim Fuses As String

        ' Bits 7 to 2 are unused and are written as 1.
        Fuses = "11111111"
        ActivaProgramacionAVR()

        Comando = ""
        ' Nothing is written unless programming enable succeeds. The failure path still calls
        ' SetResetNotSelect before it leaves, as every exit of both handlers does.
        If ComandoProgrammingEnable(Comando) = False Then
            MsgBox("Error de comunicacion")
            SetResetNotSelect()
            Exit Sub
        End If

        ' A ticked box writes 1. With M103C clear and WDTON ticked, the byte reads back as
        ' "11111101": bits 7 to 2 stay 1, bit 1 is 0 and bit 0 is 1, as
        ' UnusedExtendedFuseAndLockBitsAreWrittenAsOnes checks.
        ConfiguraEstadoDelFuse(Fuses, 1, CheckBox17.Checked)
        ConfiguraEstadoDelFuse(Fuses, 0, CheckBox18.Checked)

        'Programar el Fuse
        ComandoWriteExtendedFuseBits(Fuses, Comando)
        MsgBox("Fuse Extended Bits programados")

        SetResetNotSelect()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim Comando As String
        Dim Fuses As String

        ActivaProgramacionAVR()

        Comando = ""
        If ComandoProgrammingEnable(Comando) = False Then
            MsgBox("Error de comunicacion")
            SetResetNotSelect()
            Exit Sub
        End If

        Fuses = ComandoReadExtendedFuseBits(Comando)
        ' Bits 1 and 0 go back to the same boxes they were written from. So a write followed by a
        ' read in a new window shows the same ticks.
        CheckBox17.Checked = ObtenEstadoDelFuse(Fuses, 1)
        CheckBox18.Checked = ObtenEstadoDelFuse(Fuses, 0)

        SetResetNotSelect()
    End Sub

End Class
