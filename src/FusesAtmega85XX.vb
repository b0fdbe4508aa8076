''' <summary>
''' Fuse high and low bytes of the ATmega8515 and ATmega8535. The window is FusesAtmega16_32, except
''' that high bits 7 and 6 are S8515C/S8535C and WDTON.
''' </summary>
Public Class FusesAtmega85XX
    Inherits FusesAtmega16_32

    Public Sub New()
        MyBase.New()

        Me.CheckBox1.Text = "S8515C/S8535C"
        Me.CheckBox1.Width = 96
        Me.CheckBox2.Text = "WDTON"
        Me.Text = "Fuses Atmega8515 8535"
    End Sub

End Class
