<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' Helpers shared by the tests: fresh folders under the temp folder.
Public Module Helpers
    Public Function NewFolder() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "doccam-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function
End Module
