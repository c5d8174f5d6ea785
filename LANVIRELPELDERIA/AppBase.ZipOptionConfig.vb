' Holds the zip archive options: a compression level clamped to 0 through 9 with display text,
' plus normalized lists of extensions to ignore and to store without compression. From those lists
' it builds the selection expressions for the files to compress and the files to store. It also
' supplies the zip extension, a summary text, copies and the matching ZipProcess.
Partial Public Class AppBase
    Partial Public Class Archive
        <Serializable()> Public Class ZipOptionConfig : Inherits ArchiveOptionConfig
            Public Const EXT As String = "zip"
            Public Shared ReadOnly CompressionLevelText As New Generic.Dictionary(Of ZipCompressionLv, String) From {
                {ZipCompressionLv.None, "0(無圧縮)"},
                {ZipCompressionLv.BestSpeed, "1"},
                {ZipCompressionLv.Level2, "2"},
                {ZipCompressionLv.Level3, "3"},
                {ZipCompressionLv.Level4, "4"},
                {ZipCompressionLv.Level5, "5"},
                {ZipCompressionLv.Normal, "6"},
                {ZipCompressionLv.Level7, "7"},
                {ZipCompressionLv.Level8, "8"},
                {ZipCompressionLv.BestCompress, "9(高圧縮)"}}
            ''' <summary>
            ''' Maps a display text back to its level by exact, case-sensitive match; Nothing or any
            ''' unknown text falls back to Normal. For example, "3" gives Level3, while "9" alone
            ''' gives Normal because level 9's text carries a suffix.
            ''' </summary>
            Public Shared Function GetCompressionLevel(ByRef str As String) As ZipCompressionLv
                For Each ZL In CompressionLevelText.Keys
                    Dim LvTx As String = CompressionLevelText(ZL)
                    If String.Equals(str, LvTx) Then Return ZL
                Next
                Return ZipCompressionLv.Normal
            End Function

            Public Sub New()
            End Sub

            ''' <summary>
            ''' Copy constructor: a Nothing source leaves the defaults, and each extension list is
            ''' copied only when non-blank, otherwise it stays Nothing.
            ''' </summary>
            Public Sub New(ByRef src As ZipOptionConfig)
                If src Is Nothing Then Return
                _nLv = src._nLv
                If Not String.IsNullOrWhiteSpace(src._IgnoreExt) Then _IgnoreExt = String.Copy(src._IgnoreExt)
                If Not String.IsNullOrWhiteSpace(src._StoreExt) Then _StoreExt = String.Copy(src._StoreExt)
            End Sub
            Private _nLv As ZipCompressionLv = ZipCompressionLv.Normal
            Public Property nLv() As ZipCompressionLv
                Get
                    Return _nLv
                End Get
                Set(value As ZipCompressionLv)
                    ' Clamps out-of-range values, so 12 becomes 9 and -3 becomes 0.
                    _nLv = CType(Math.Min(Math.Max(CType(value, Integer), 0), 9), ZipCompressionLv)
                End Set
            End Property
            Private _IgnoreExt As String = Nothing : Public Property IgnoreExt() As String
                Get
                    Return _IgnoreExt
                End Get
                Set(value As String)
                    ' Nothing clears the list; any other value is stored in the normalized form
                    ' that Extention.Collection produces.
                    _IgnoreExt = Nothing
                    If (value Is Nothing) Then Return
                    _IgnoreExt = (New Logic.FileSystem.Extention.Collection(value)).ToString
                End Set
            End Property
            Private _StoreExt As String = Nothing
            Public Property StoreExt() As String
                Get
                    Return _StoreExt
                End Get
                Set(value As String)
                    ' Unlike IgnoreExt, every value, Nothing included, goes through
                    ' Extention.Collection.
                    _StoreExt = (New Logic.FileSystem.Extention.Collection(value)).ToString
                End Set
            End Property


            ''' <summary>
            ''' Builds the selection of files to compress. Each list that yields an array becomes a
            ''' parenthesized ExtJoin of name != conditions joined with AND. The two groups are
            ''' joined by AND only when both exist, and an empty result selects every file with "*".
            ''' </summary>
            Public ReadOnly Property SelectionCompress As String
                Get
                    Dim IgnExt = (New Logic.FileSystem.Extention.Collection(_IgnoreExt)).ToArray, IgnorePar As String = Nothing
                    If (IgnExt IsNot Nothing) Then IgnorePar = "(" & ExtJoin(IgnExt, "name != *.", " AND ") & ")" 'Multi
                    Dim StoreExt = (New Logic.FileSystem.Extention.Collection(_StoreExt)).ToArray, StorePar As String = Nothing
                    If (StoreExt IsNot Nothing) Then StorePar = "(" & ExtJoin(StoreExt, "name != *.", " AND ") & ")" 'Multi
                    ' Concatenating with a Nothing part yields only the other part, so a single
                    ' list gives a single group.
                    Dim ags As String = CStr((IgnorePar & IIf((IgnorePar Is Nothing) Or (StorePar Is Nothing), "", " AND ") & StorePar))
                    If String.IsNullOrWhiteSpace(ags) Then ags = "*"
                    Return ags
                End Get
            End Property
            Public ReadOnly Property SelectionStore As String
                Get
                    Dim IgnExt = (New Logic.FileSystem.Extention.Collection(_IgnoreExt)).ToArray, IgnorePar As String = Nothing
                    If (IgnExt IsNot Nothing) Then IgnorePar = "(" & ExtJoin(IgnExt, "name != *.", " AND ") & ")" 'Multi
                    Dim StoreExt = (New Logic.FileSystem.Extention.Collection(_StoreExt)).ToArray, StorePar As String = Nothing
                    ' Stored files must match one store extension, joined with OR, while still
                    ' passing the ignore group, so ignored extensions are never stored.
                    If (StoreExt IsNot Nothing) Then StorePar = "(" & ExtJoin(StoreExt, "name = *.", " OR ") & ")" 'Multi
                    Dim ags As String = CStr((IgnorePar & IIf((IgnorePar Is Nothing) Or (StorePar Is Nothing), "", " AND ") & StorePar))
                    ' Without store extensions nothing is stored: the compress selection already takes
                    ' every file, and adding one twice fails.
                    If StorePar Is Nothing Then ags = Nothing
                    Return ags
                End Get
            End Property
            Public Overrides Function Extention() As Logic.FileSystem.Extention
                Return CType(EXT, Logic.FileSystem.Extention)
            End Function
            Public Overrides Function TextInformation() As String
                ' For example, level Normal with IgnoreExt txt and no StoreExt gives ZIP
                ' CompressLv=6 IgnoreExt=txt.
                Dim IgnoreStr As String = "" : If (Not String.IsNullOrWhiteSpace(_IgnoreExt)) Then IgnoreStr = " IgnoreExt=" & _IgnoreExt
                Dim StoreStr As String = "" : If (Not String.IsNullOrWhiteSpace(_StoreExt)) Then StoreStr = " StoreExt=" & _StoreExt
                Return String.Format("ZIP CompressLv={0}{1}{2}", CompressionLevelText(_nLv), IgnoreStr, StoreStr)
            End Function
            ''' <summary>
            ''' Copies through the copy constructor, so blank extension lists come back as Nothing.
            ''' </summary>
            Public Overrides Function Clone() As Object
                Return New ZipOptionConfig(Me)
            End Function
            ''' <summary>
            ''' Returns a ZipProcess bound to this config; AppBase and IsStopReq are passed through
            ''' and may be Nothing.
            ''' </summary>
            Public Overrides Function CreateProcess(Optional ByVal AppBase As AppBase = Nothing, Optional ByVal IsStopReq As Logic.Threading.SignalHandler = Nothing) As ArchiveProcess
                Return New Archive.ZipProcess(Me, AppBase, IsStopReq)
            End Function
        End Class
    End Class
End Class
