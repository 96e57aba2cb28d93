''' <summary>
''' Runs Windows Forms code on a thread of its own and answers, in order, the windows that it opens.
''' </summary>
Public Module Ui
    ''' <summary>
    ''' Runs body; each answer waits for a shown, enabled form of the type it names, and runs from
    ''' that form's message loop. Fails when an answer fails, when a window that an answer waits for
    ''' never opens, or when the run takes over a minute.
    ''' </summary>
    Public Sub Run(ByVal body As Action, ByVal ParamArray answers() As KeyValuePair(Of String, Action(Of Form)))
        Dim pending As New Queue(Of KeyValuePair(Of String, Action(Of Form)))(answers)
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        If pending.Count = 0 Then Return
                        Dim form As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(
                            Function(f) f.Visible AndAlso f.Enabled AndAlso f.GetType().Name = pending.Peek().Key)
                        If form Is Nothing Then Return
                        Dim answer As Action(Of Form) = pending.Dequeue().Value
                        form.BeginInvoke(New Action(
                            Sub()
                                Try
                                    answer(form)
                                Catch ex As Exception
                                    failure = ex
                                    pending.Clear()
                                    For Each open As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                                        open.Close()
                                    Next
                                End Try
                            End Sub))
                    End Sub
                timer.Start()
                Try
                    body()
                Catch ex As Exception
                    failure = ex
                End Try
                timer.Dispose()
            End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        If Not thread.Join(60000) Then Throw New TimeoutException("The windows were still open after a minute.")
        If failure IsNot Nothing Then Throw New Exception("A window's answer failed.", failure)
        Assert.True(pending.Count = 0, "A window that the test waited for did not open: " & String.Join(", ", pending.Select(Function(a) a.Key)))
    End Sub

    Public Function Answer(ByVal formType As String, ByVal action As Action(Of Form)) As KeyValuePair(Of String, Action(Of Form))
        Return New KeyValuePair(Of String, Action(Of Form))(formType, action)
    End Function

    ''' <summary>
    ''' Answers the next message box with the button of that text, keeping the box's message.
    ''' </summary>
    Public Function Box(ByVal button As String, ByVal messages As List(Of String)) As KeyValuePair(Of String, Action(Of Form))
        Return Answer("MessageBoxForm",
            Sub(shown)
                messages.Add(CStr(shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(shown)))
                shown.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
            End Sub)
    End Function

    Public Function Find(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    Public Sub Click(ByVal form As Form, ByVal name As String)
        CType(Find(form, name), Button).PerformClick()
    End Sub
End Module
