''' <summary>
''' Test helper: answers the message boxes and the file dialog that the program shows while a test
''' runs, on the test's own thread, and keeps each message's text (read from Mono's Windows Forms
''' dialogs by reflection). Replies are the captions of the buttons to press, in order; "OK" once
''' they run out. The file dialog opens FileToOpen, or is cancelled when FileToOpen is Nothing.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public FileToOpen As String
    Private ReadOnly Replies As Queue(Of String)
    Private WithEvents Clock As New Timer With {.Interval = 20}

    Public Sub New(ByVal ParamArray replies() As String)
        Me.Replies = New Queue(Of String)(replies)
        Clock.Start()
    End Sub

    Private Shared Function Field(ByVal owner As Object, ByVal type As Type, ByVal name As String) As Object
        Return type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            If form.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(Field(form, form.GetType(), "msgbox_text")))
                Dim reply As String = If(Replies.Count > 0, Replies.Dequeue(), "OK")
                form.Controls.OfType(Of Button).First(Function(b) b.Text = reply).PerformClick()
            ElseIf form.GetType().Name = "DialogForm" Then
                Dim dialog As Object = Field(form, form.GetType(), "owner")
                If FileToOpen Is Nothing Then
                    CType(Field(dialog, GetType(FileDialog), "cancelButton"), Button).PerformClick()
                Else
                    CType(Field(dialog, GetType(FileDialog), "fileNameComboBox"), ComboBox).Text = FileToOpen
                    CType(Field(dialog, GetType(FileDialog), "openSaveButton"), Button).PerformClick()
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Dispose()
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            form.Dispose()
        Next
    End Sub

    ''' <summary>An Intel HEX data record of the given bytes at a byte address.</summary>
    Public Shared Function Record(ByVal address As Integer, ByVal ParamArray bytes() As Integer) As String
        Dim line As New List(Of Integer) From {bytes.Length, address \ 256, address Mod 256, 0}
        line.AddRange(bytes)
        line.Add((256 - line.Sum() Mod 256) Mod 256)
        Return ":" & String.Concat(line.Select(Function(b) b.ToString("X2")))
    End Function

    ''' <summary>Writes the lines, then the end-of-file record, to a new file with CR LF endings.</summary>
    Public Shared Function HexFile(ByVal ParamArray lines() As String) As String
        Dim path As String = System.IO.Path.GetTempFileName() & ".hex"
        File.WriteAllText(path, String.Concat(lines.Concat({":00000001FF"}).Select(Function(l) l & vbCrLf)))
        Return path
    End Function

    ''' <summary>Shows the main window and chooses a chip in it as a user does, answering OK.</summary>
    Public Shared Function MainWindow(ByVal chip As String) As Form1
        Dim window As New Form1
        window.Show()
        If chip <> "AVR 8k" Then
            window.ComboBox1.SelectedItem = chip
            Raise(window.ComboBox1, "OnSelectionChangeCommitted", EventArgs.Empty)
        End If
        Return window
    End Function

    ''' <summary>The memory images that the main window holds.</summary>
    Public Shared Function Images(ByVal window As Form1) As Memoria.ClasseMemoriaAtmel8
        Return CType(Field(window, GetType(Form1), "Archivo"), Memoria.ClasseMemoriaAtmel8)
    End Function

    ''' <summary>Raises a control's event as a user's action does, through its protected On... method.</summary>
    Public Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

End Class
