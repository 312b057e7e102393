'Modal dialogs block a test: this acts on the first form of type T once it shows (and, with it, closes it).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
Module DialogCloser
    Sub WhenShown(Of T As Form)(Act As Action(Of T))
        Dim Ticker As New Timer With {.Interval = 100}
        AddHandler Ticker.Tick, Sub()
                                    Dim Shown As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                    If Shown Is Nothing OrElse Not Shown.Visible Then Exit Sub
                                    Ticker.Stop()
                                    Act(Shown)
                                End Sub
        Ticker.Start()
    End Sub
End Module
