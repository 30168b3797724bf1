' Test harness: runs the program's own entry point with the given arguments and prints each window
' and message box that it opens (with the rows of its lists), closing the modal ones so that a job
' runs unattended. Usage: mono Harness.exe PROGRAM.exe [ARGS...]
Module Harness

    Private ReadOnly Seen As New Collections.Generic.HashSet(Of Form)

    Sub Main(ByVal args As String())
        Dim program = Reflection.Assembly.LoadFrom(args(0))
        Console.OutputEncoding = New Text.UTF8Encoding(False)
        ' Each message that the program's thread handles passes the watcher, so a window is seen even
        ' when it is shown only while that thread is busy, as the progress window is.
        Application.AddMessageFilter(New Watcher())
        program.EntryPoint.Invoke(Nothing, New Object() {args.Skip(1).ToArray()})
    End Sub

    Private Class Watcher
        Implements IMessageFilter

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                If f.IsHandleCreated AndAlso f.Visible AndAlso Seen.Add(f) Then f.BeginInvoke(New Action(Sub() Report(f)))
            Next
            Return False
        End Function
    End Class

    Private Sub Report(ByVal f As Form)
        Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If text IsNot Nothing Then
            Console.WriteLine("[MSG] " & text.GetValue(f))
        Else
            Console.WriteLine("[FORM] " & f.GetType().Name & ": " & f.Text)
            ' The configuration that the program handed to the maker's libraries, which their screens read.
            Dim config = Type.GetType("LORVAVEX.PROCNASA.GLOBAL, LorvavexLibraries").GetField("CONFIG").GetValue(Nothing)
            If config IsNot Nothing Then Console.WriteLine("[CONFIG] " & config.CONN_STRING_MINETRA)
            For Each list In f.Controls.OfType(Of ListView)()
                For Each item As ListViewItem In list.Items
                    Console.WriteLine("[LIST] " & list.Name & ": " & String.Join(" | ", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
                Next
            Next
        End If
        Console.Out.Flush()
        If f.Modal OrElse text IsNot Nothing Then f.Close()
    End Sub

End Module
