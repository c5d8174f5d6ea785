' Defines the zip archive process, which only forwards its zip options, application context and
' optional stop signal to the generic base implementation.
Imports Ionic.Zip

Partial Public Class AppBase
    Partial Public Class Archive
        Partial Public Class ZipProcess
            Inherits AppBase.ArchiveProcess.Impl(Of Archive.ZipOptionConfig)

            Public Sub New(ByVal src As Archive.ZipOptionConfig, ByVal AppBase As AppBase,
                           Optional ByVal IsStopReq As Logic.Threading.SignalHandler = Nothing)
                MyBase.New(src, AppBase, IsStopReq)
            End Sub
        End Class
    End Class
End Class
