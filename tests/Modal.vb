''' <summary>
''' Runs Trigger, which opens modal windows, and hands each window that shows meanwhile to Handle,
''' from a WinForms timer, as a user would. A failure inside Handle closes that window and is
''' thrown again once Trigger returns.
''' </summary>
Friend Module Modal
    Sub Drive(ByVal Trigger As Action, ByVal Handle As Action(Of Form))
        Dim Seen As New List(Of Form)(Application.OpenForms.Cast(Of Form).Where(Function(F) F.Visible))
        Dim Failure As Exception = Nothing
        Dim Ticker As New Timer With {.Interval = 100}
        AddHandler Ticker.Tick, Sub()
                                    For Each Shown As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Visible AndAlso Not Seen.Contains(F)).ToList()
                                        Seen.Add(Shown)
                                        ' Posted, so that the timer ticks on while Handle opens windows of its own.
                                        Shown.BeginInvoke(Sub()
                                                              Try
                                                                  Handle(Shown)
                                                              Catch ex As Exception
                                                                  If Failure Is Nothing Then Failure = ex
                                                                  Shown.Close()
                                                              End Try
                                                          End Sub)
                                    Next
                                    Seen.RemoveAll(Function(F) Not F.Visible)
                                End Sub
        Ticker.Start()
        Try
            Trigger()
        Finally
            Ticker.Dispose()
        End Try
        If Failure IsNot Nothing Then Throw New Exception("In a modal window: " & Failure.Message, Failure)
    End Sub

    Sub Click(ByVal Owner As Control, ByVal Name As String)
        CType(Owner.Controls(Name), Button).PerformClick()
    End Sub

    ' Clicks Button as a user does: focus moves to it first, so the field left behind is validated
    ' and writes to its binding. A window that opens meanwhile fails the test.
    Sub Press(ByVal Button As Button)
        Button.Focus()
        Drive(Sub() Button.PerformClick(), Sub(Shown) Throw New Exception("Unexpected window " & Shown.Text))
    End Sub

    Sub Type(ByVal Field As Control, ByVal Text As String)
        Field.Focus()
        Field.Text = Text
    End Sub
End Module
