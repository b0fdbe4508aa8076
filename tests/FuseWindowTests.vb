''' <summary>The fuse and lock bit windows, on the stand-in chip of stubs/inpout32.c.</summary>
Public Class FuseWindowTests

    ''' <summary>
    ''' Only check boxes placed directly on the form count, in Controls order. Both windows are
    ''' built the same way, so their lists line up.
    ''' </summary>
    Private Shared Function BoxesOf(ByVal window As Form) As List(Of CheckBox)
        Return window.Controls.OfType(Of CheckBox).ToList()
    End Function

    Private Shared Sub Press(ByVal window As Form, ByVal caption As String)
        ' Every button with the caption is clicked. NoChipGivesACommunicationError gets two error
        ' pairs from a single "Leer" press, one for each matching button.
        For Each button As Button In window.Controls.OfType(Of Button).Where(Function(b) b.Text = caption)
            button.PerformClick()
        Next
    End Sub

    Private Shared Function Opened(ByVal window As Form) As Form
        window.Show()
        Return window
    End Function

    <Theory>
    <InlineData(GetType(FusesAtmega16_32), "AT-Mega 32k")>
    <InlineData(GetType(FusesAtmega85XX), "AT-Mega 8k")>
    <InlineData(GetType(FusesAtmega64), "AT-Mega 64k")>
    <InlineData(GetType(LockBitsAtmega85XX_16_32), "AT-Mega 16k")>
    Public Sub ProgrammedBytesReadBackIntoANewWindow(ByVal windowClass As Type, ByVal chip As String)
        Environment.SetEnvironmentVariable("AVR_CHIP", chip)
        Using dialogs As New Dialogs
            Dim written As Form = Opened(CType(Activator.CreateInstance(windowClass), Form))
            ' Disabled boxes are left at their defaults. The pattern ticked, clear, ticked,
            ' ticked, clear… gives both states, so a mixed-up bit would show.
            Dim boxes As List(Of CheckBox) = BoxesOf(written).Where(Function(b) b.Enabled).ToList()
            For i As Integer = 0 To boxes.Count - 1
                boxes(i).Checked = (i Mod 3 <> 1)
            Next
            Press(written, "Programar")
            Dim read As Form = Opened(CType(Activator.CreateInstance(windowClass), Form))
            Press(read, "Leer")
            ' The comparison covers every box, including the disabled ones, which keep the same
            ' defaults in both windows.
            Assert.Equal(BoxesOf(written).Select(Function(b) b.Checked), BoxesOf(read).Select(Function(b) b.Checked))
            Assert.DoesNotContain("Error de comunicacion", dialogs.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub UnusedExtendedFuseAndLockBitsAreWrittenAsOnes()
        Environment.SetEnvironmentVariable("AVR_CHIP", "AT-Mega 64k")
        Using dialogs As New Dialogs
            Dim fuses As New FusesAtmega64
            fuses.Show()
            fuses.CheckBox17.Checked = False
            fuses.CheckBox18.Checked = True
            fuses.Button7.PerformClick()
            Dim locks As New LockBitsAtmega85XX_16_32
            locks.Show()
            locks.CheckBox1.Checked = True
            locks.CheckBox6.Checked = True
            locks.Button1.PerformClick()
            Assert.Equal({"Ya se puede activar Vcc", "Fuse Extended Bits programados", "Ya se puede activar Vcc", "Lock Bits programados"}, dialogs.Messages)

            Dim echo As String = ""
            ' The same call order as the handlers (activate, enable, read, release reset) reads
            ' the bytes without a window.
            ActivaProgramacionAVR()
            Assert.True(ComandoProgrammingEnable(echo))
            Assert.Equal("11111101", ComandoReadExtendedFuseBits(echo))
            ' CheckBox1 sets bit 5 and CheckBox6 sets bit 0, and bits 7 and 6 stay 1, giving
            ' "11100001".
            Assert.Equal("11100001", ComandoReadLockBits(echo))
            SetResetNotSelect()
        End Using
    End Sub

    <Fact>
    Public Sub NoChipGivesACommunicationError()
        Environment.SetEnvironmentVariable("AVR_CHIP", "none")
        Using dialogs As New Dialogs
            Dim window As Form = Opened(New FusesAtmega16_32)
            Press(window, "Leer")
            Assert.Equal({"Ya se puede activar Vcc", "Error de comunicacion", "Ya se puede activar Vcc", "Error de comunicacion"}, dialogs.Messages)
        End Using
    End Sub

    <Theory>
    <InlineData("AVR 8k", "Fuse bits", "Este modelo no permite acceder a los fuse bits mediante el protocolo de programación serie ")>
    <InlineData("AT-Mega 8k", "Fuse bits", "FusesAtmega85XX")>
    <InlineData("AT-Mega 64k", "Fuse bits", "FusesAtmega64")>
    <InlineData("AT-Mega 8k", "Lock bits", "LockBitsAtmega85XX_16_32")>
    <InlineData("AT-Mega 64k", "Lock bits", "No implementado")>
    Public Sub MainWindowOpensTheWindowOfItsChip(ByVal chip As String, ByVal caption As String, ByVal shown As String)
        Using dialogs As New Dialogs, window As Form1 = Dialogs.MainWindow(chip)
            Press(window, caption)
            Dim names = Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name)
            ' The result is either a message or an open window's type name, so both are searched.
            Assert.Contains(shown, dialogs.Messages.Concat(names))
        End Using
    End Sub

End Class
