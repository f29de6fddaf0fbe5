<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' Helpers shared by the tests: fresh folders under the temp folder.
Public Module Helpers
    Public Function NewFolder() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "doccam-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' A running timer that closes each message box the program opens, calling closed for each.
    Public Function MessageBoxCloser(closed As Action) As Timer
        Dim closer As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler closer.Tick, Sub()
                                    For Each box In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                        closed()
                                        box.Close()
                                    Next
                                End Sub
        Return closer
    End Function

    ''' How many handlers the control's event (MouseEnter, Click …) holds, read from its event list
    ''' under the key that Mono's Control keeps for it.
    Public Function Handlers(c As Control, eventName As String) As Integer
        Dim key = GetType(Control).GetField(eventName & "Event", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim list = CType(GetType(ComponentModel.Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c, Nothing), ComponentModel.EventHandlerList)
        Return If(list(key) Is Nothing, 0, list(key).GetInvocationList().Length)
    End Function
End Module
