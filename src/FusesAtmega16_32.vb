''' <summary>
''' Moves two eight-bit fuse values between a microcontroller and two rows of checkboxes. CheckBox1
''' to CheckBox8 hold the fuse high bits, and CheckBox9 to CheckBox16 hold the other fuse bits.
''' Every read or write handler follows the same order: ActivaProgramacionAVR, then
''' ComandoProgrammingEnable, then the fuse command, then SetResetNotSelect. If the enable step
''' returns False, the handler shows an error, still calls SetResetNotSelect, and returns before any
''' fuse command is sent.
''' </summary>
Public Class FusesAtmega16_32

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Comando As String
        Dim Fuses As String

        ' Starts from eight zero characters so that each of positions 0 to 7 is present before the
        ' checkbox states are applied.
        Fuses = "00000000"
        ActivaProgramacionAVR()

        Comando = ""
        ' On failure SetResetNotSelect still runs, so the session opened by ActivaProgramacionAVR
        ' is closed on this path too.
        If ComandoProgrammingEnable(Comando) = False Then
            MsgBox("Error de comunicacion")
            SetResetNotSelect()
            Exit Sub
        End If

        ' CheckBox1 feeds position 7 and CheckBox8 feeds position 0, so reordering these calls or
        ' the checkboxes would move every bit.
        ConfiguraEstadoDelFuse(Fuses, 7, CheckBox1.Checked)
        ConfiguraEstadoDelFuse(Fuses, 6, CheckBox2.Checked)
        ConfiguraEstadoDelFuse(Fuses, 5, CheckBox3.Checked)
        ConfiguraEstadoDelFuse(Fuses, 4, CheckBox4.Checked)
        ConfiguraEstadoDelFuse(Fuses, 3, CheckBox5.Checked)
        ConfiguraEstadoDelFuse(Fuses, 2, CheckBox6.Checked)
        ConfiguraEstadoDelFuse(Fuses, 1, CheckBox7.Checked)
        ConfiguraEstadoDelFuse(Fuses, 0, CheckBox8.Checked)

        'Programar el Fuse
        ComandoWriteFuseHighBits(Fuses, Comando)
        MsgBox("Fuse High Bits programados")

        SetResetNotSelect()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Comando As String
        Dim Fuses As String

        ActivaProgramacionAVR()

        Comando = ""
        If ComandoProgrammingEnable(Comando) = False Then
            MsgBox("Error de comunicacion")
            SetResetNotSelect()
            Exit Sub
        End If

        ' The returned string is read with the same position mapping used in Button1_Click, so
        ' reading and then writing unchanged sends back the same states.
        Fuses = ComandoReadFuseHighBits(Comando)
        CheckBox1.Checked = ObtenEstadoDelFuse(Fuses, 7)
        CheckBox2.Checked = ObtenEstadoDelFuse(Fuses, 6)
        CheckBox3.Checked = ObtenEstadoDelFuse(Fuses, 5)
        CheckBox4.Checked = ObtenEstadoDelFuse(Fuses, 4)
        CheckBox5.Checked = ObtenEstadoDelFuse(Fuses, 3)
        CheckBox6.Checked = ObtenEstadoDelFuse(Fuses, 2)
        CheckBox7.Checked = ObtenEstadoDelFuse(Fuses, 1)
        CheckBox8.Checked = ObtenEstadoDelFuse(Fuses, 0)

        SetResetNotSelect()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Comando As String
        Dim Fuses As String

        ' Same sequence as Button1_Click, but the value is built from CheckBox9 to CheckBox16 and
        ' goes to ComandoWriteFuseBits.
        Fuses = "00000000"
        ActivaProgramacionAVR()

        Comando = ""
        If ComandoProgrammingEnable(Comando) = False Then
            MsgBox("Error de comunicacion")
            SetResetNotSelect()
            Exit Sub
        End If


        ConfiguraEstadoDelFuse(Fuses, 7, CheckBox9.Checked)
        ConfiguraEstadoDelFuse(Fuses, 6, CheckBox10.Checked)
        ConfiguraEstadoDelFuse(Fuses, 5, CheckBox11.Checked)
        ConfiguraEstadoDelFuse(Fuses, 4, CheckBox12.Checked)
        ConfiguraEstadoDelFuse(Fuses, 3, CheckBox13.Checked)
        ConfiguraEstadoDelFuse(Fuses, 2, CheckBox14.Checked)
        ConfiguraEstadoDelFuse(Fuses, 1, CheckBox15.Checked)
        ConfiguraEstadoDelFuse(Fuses, 0, CheckBox16.Checked)

        'Programar el Fuse
        ComandoWriteFuseBits(Fuses, Comando)
        MsgBox("Fuse Bits programados")

        SetResetNotSelect()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Comando As String
        Dim Fuses As String

        ActivaProgramacionAVR()

        Comando = ""
        If ComandoProgrammingEnable(Comando) = False Then
            MsgBox("Error de comunicacion")
            SetResetNotSelect()
            Exit Sub
        End If

        ' Fills CheckBox9 to CheckBox16 with the mapping that Button2_Click writes.
        Fuses = ComandoReadFuseBits(Comando)
        CheckBox9.Checked = ObtenEstadoDelFuse(Fuses, 7)
        CheckBox10.Checked = ObtenEstadoDelFuse(Fuses, 6)
        CheckBox11.Checked = ObtenEstadoDelFuse(Fuses, 5)
        CheckBox12.Checked = ObtenEstadoDelFuse(Fuses, 4)
        CheckBox13.Checked = ObtenEstadoDelFuse(Fuses, 3)
        CheckBox14.Checked = ObtenEstadoDelFuse(Fuses, 2)
        CheckBox15.Checked = ObtenEstadoDelFuse(Fuses, 1)
        CheckBox16.Checked = ObtenEstadoDelFuse(Fuses, 0)

        SetResetNotSelect()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Button5 and Button6 behave the same: they close the form and dispose it.
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub FusesAtmega16_32_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
