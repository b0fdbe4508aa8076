''' <summary>
''' Reads and writes the chip's lock byte through six check boxes, each tied to one bit. Both
''' handlers first call ActivaProgramacionAVR and then send programming enable; on failure they show
''' "Error de comunicacion", release reset and stop. The write handler sets one bit per box in an
''' all-ones byte and sends it. The read handler fills each box from the bit it was written to, so
''' ProgrammedBytesReadBackIntoANewWindow sees the same ticks in a fresh window.
''' </summary>
Public Class LockBitsAtmega85XX_16_32

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Comando As String
        Dim Bits As String

        ' Bits 7 and 6 are unused and are written as 1.
        Bits = "11111111"
        ActivaProgramacionAVR()

        Comando = ""
        If ComandoProgrammingEnable(Comando) = False Then
            MsgBox("Error de comunicacion")
            SetResetNotSelect()
            Exit Sub
        End If

        ' Bits 5 down to 0 follow the boxes from top to bottom, as Button2_Click reads them back.
        ConfiguraEstadoDelLock(Bits, 5, CheckBox1.Checked)
        ConfiguraEstadoDelLock(Bits, 4, CheckBox2.Checked)
        ConfiguraEstadoDelLock(Bits, 3, CheckBox3.Checked)
        ConfiguraEstadoDelLock(Bits, 2, CheckBox4.Checked)
        ConfiguraEstadoDelLock(Bits, 1, CheckBox5.Checked)
        ConfiguraEstadoDelLock(Bits, 0, CheckBox6.Checked)

        'Programar los Lock bits
        ComandoWriteLockBits(Bits, Comando)
        MsgBox("Lock Bits programados")

        ' ComandoWriteLockBits gives no result here, so the message follows the write whatever
        ' happened.
        SetResetNotSelect()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Comando As String
        Dim Bits As String

        ActivaProgramacionAVR()

        Comando = ""
        If ComandoProgrammingEnable(Comando) = False Then
            MsgBox("Error de comunicacion")
            SetResetNotSelect()
            Exit Sub
        End If

        Bits = ComandoReadLockBits(Comando)
        CheckBox1.Checked = ObtenEstadoDelLock(Bits, 5)
        CheckBox2.Checked = ObtenEstadoDelLock(Bits, 4)
        CheckBox3.Checked = ObtenEstadoDelLock(Bits, 3)
        CheckBox4.Checked = ObtenEstadoDelLock(Bits, 2)
        CheckBox5.Checked = ObtenEstadoDelLock(Bits, 1)
        CheckBox6.Checked = ObtenEstadoDelLock(Bits, 0)

        ' SetResetNotSelect ends every path of both handlers, matching the ActivaProgramacionAVR
        ' at their start.
        SetResetNotSelect()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click, Button4.Click
        ' "Terminado" and "Cancelar" both close the window; only "Programar" writes to the chip.
        Me.Close()
        Me.Dispose()
    End Sub

End Class
