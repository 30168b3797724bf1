''' <summary>Drives the program's modal windows in the tests.</summary>
Public Module Ui

    ''' <summary>
    ''' Runs act. Each window that opens meanwhile, message boxes included, is handed to the next
    ''' handler; a window whose handler is Nothing, or left without one, is closed. Returns the
    ''' message boxes' texts in order.
    ''' </summary>
    Public Function Drive(ByVal act As Action, ByVal ParamArray handlers() As Action(Of Form)) As List(Of String)
        Dim messages As New List(Of String)
        Dim pending As New Queue(Of Action(Of Form))(handlers)
        Dim seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim failure As Exception = Nothing
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form).ToArray()
                                           If f.Visible AndAlso seen.Add(f) Then
                                               If MessageText(f) IsNot Nothing Then messages.Add(MessageText(f))
                                               Dim handler = If(pending.Count > 0, pending.Dequeue(), Nothing)
                                               ' Run from the window's message loop, not from this tick, so that the
                                               ' windows the handler opens are driven too.
                                               f.BeginInvoke(New Action(Sub()
                                                                            Try
                                                                                If handler Is Nothing Then f.Close() Else handler(f)
                                                                            Catch ex As Exception
                                                                                failure = If(failure, ex)
                                                                                f.Close()
                                                                            End Try
                                                                        End Sub))
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            act()
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return messages
    End Function

    Public Function MessageText(ByVal f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(f)))
    End Function

    ''' <summary>Answers a message box, or a dialog, with result.</summary>
    Public Function Answer(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>Activates f as a window manager does when it gives it the focus (Xvfb has none).</summary>
    Public Sub Activate(ByVal f As Form)
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Opens the main window for login, as the program does after its startup.</summary>
    Public Function OpenMainWindow(ByVal login As String) As xCNM100011
        LORVAVEX.MINETRA.CHK_NET.My.MyProject.Application.UserLogin = login
        OpenMainWindow = New xCNM100011()
        OpenMainWindow.Show()
    End Function

End Module
