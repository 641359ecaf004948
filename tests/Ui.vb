' Drives the patcher's windows on the test's thread as its message loop would.
Friend Module Ui

    ' Runs the action, then pumps messages until done() holds (30 s at most). Each modal dialog
    ' that opens meanwhile is kept and closed, as a user closes it.
    Function Watch(ByVal action As Action, ByVal done As Func(Of Boolean)) As List(Of Form)
        Dim Dialogs As New List(Of Form)
        Using Closer As New Timer With {.Interval = 100}
            AddHandler Closer.Tick, Sub()
                                        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If Dialog.Modal And Not Dialogs.Contains(Dialog) Then
                                                Dialogs.Add(Dialog)
                                                Dialog.Close()
                                            End If
                                        Next
                                    End Sub
            Closer.Start()
            action()
            Dim Deadline As Date = Now.AddSeconds(30)
            Do Until done() Or Now > Deadline
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Using
        Return Dialogs
    End Function
End Module
