''' <summary>
''' The SolidWorks stand-in program. Bundled by mkbundle into a native executable named SLDWORKS, so
''' that it is listed as a process named SLDWORKS. Started with document paths
''' (e.g. ./SLDWORKS a.SLDDRW b.SLDPRT &amp;), it stands for SolidWorks running with those documents
''' open, the first one named being the active one; the API stand-in (SldWorks.dll) reads them from
''' this process's command line. It does nothing else and runs until it is killed.
''' </summary>
Module SLDWORKS
    Sub Main()
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
