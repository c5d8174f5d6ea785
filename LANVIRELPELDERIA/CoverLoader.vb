' A user control that shows a cover image for the selected archive and previews of image entries
' chosen inside it. Setting AppBase attaches four handlers to its Echoing lists.
' ArchiveItemSelected resets the control and shows the cover last recorded for that archive.
' ArchiveItemEntrySelected extracts image entries into a small first-in-first-out buffer, and
' ArchiveItemCoverLoad records covers per archive. Every handler that changes the picture sets
' DrawImage, and the Paint handler draws it.
Partial Public Class CoverLoader
    Implements IAppBase

    Public Sub New()
        InitializeComponent()
        ' The image is drawn by this handler rather than through the PictureBox's own Image
        ' property, which the other handlers set to Nothing.
        AddHandler Me.PictureBox1.Paint, AddressOf Me.PictureBox1_Paint
    End Sub

    Private m_AppBase As AppBase = Nothing

    Public Property AppBase() As AppBase Implements IAppBase.AppBase
        Get
            Return m_AppBase
        End Get
        Set(ByVal value As AppBase)
            ' Handlers are taken off the previous AppBase before switching, so its events stop
            ' calling into this control.
            If Me.m_AppBase IsNot Nothing Then
                Me.m_AppBase.Echoing.ArchiveItemCoverLoad.Remove(AddressOf Me.ArchiveItemCoverLoad)
                Me.m_AppBase.Echoing.ArchiveItemEntrySelected.Remove(AddressOf Me.ArchiveItemEntrySelected)
                Me.m_AppBase.Echoing.ArchiveItemSelected.Remove(AddressOf Me.ArchiveItemSelected)
                Me.m_AppBase.Echoing.ArchiveItemRemoved.Remove(AddressOf Me.ArchiveItemRemoved)
            End If

            Me.m_AppBase = value

            ' Assigning Nothing leaves the control detached; the Disposed handler relies on this.
            If value Is Nothing Then Return

            Me.m_AppBase.Echoing.ArchiveItemCoverLoad.Add(AddressOf Me.ArchiveItemCoverLoad)
            Me.m_AppBase.Echoing.ArchiveItemEntrySelected.Add(AddressOf Me.ArchiveItemEntrySelected)
            Me.m_AppBase.Echoing.ArchiveItemSelected.Add(AddressOf Me.ArchiveItemSelected)
            Me.m_AppBase.Echoing.ArchiveItemRemoved.Add(AddressOf Me.ArchiveItemRemoved)
        End Set
    End Property

    Private CurrentPath As String
    ''' <summary>
    ''' Holds recently extracted entry images of the current archive; it is emptied whenever another
    ''' archive is selected.
    ''' </summary>
    Private CurrentBuffer As New EntryImagePair.Collections.Queue
    ''' <summary>
    ''' Keyed by archive path; keeps the last cover loaded for each archive so it can be shown again
    ''' when that archive is reselected.
    ''' </summary>
    Private LastLoadImage As New EntryImagePair.Collections.ArchivePathDictionary
    ''' <summary>
    ''' A DrawItem with no image still paints the boot image; only a Nothing DrawImage paints
    ''' nothing.
    ''' </summary>
    Private DrawImage As New DrawItem(Nothing)

    ''' <summary>Draws the current image into the box, fitted with its aspect ratio kept.</summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        If Me.DrawImage Is Nothing OrElse Me.DrawImage.Inner Is Nothing Then Return
        Dim img = Me.DrawImage.Inner
        Dim box = Me.PictureBox1.ClientRectangle
        ' Uses the smaller ratio so the whole image fits: for a 200x100 box and a 400x400 image,
        ' scale is min(0.5, 0.25) = 0.25, giving 100x100 drawn at x offset (200-100)\2 = 50.
        Dim scale = Math.Min(box.Width / img.Width, box.Height / img.Height)
        Dim w = CInt(img.Width * scale), h = CInt(img.Height * scale)
        e.Graphics.DrawImage(img, box.X + (box.Width - w) \ 2, box.Y + (box.Height - h) \ 2, w, h)
    End Sub

    Private Sub ArchiveItemEntrySelected(ByVal e As AppBase.ArchiveItemEntrySelectedArgs)
        ' Events may arrive from another thread, so the call is re-run on the control's thread
        ' before touching UI state.
        If Me.InvokeRequired Then
            Me.Invoke(New Logic.Echoes(Of AppBase.ArchiveItemEntrySelectedArgs).Handler(AddressOf Me.ArchiveItemEntrySelected), e)
        Else
            Dim ImageExtentions = New Logic.FileSystem.Extention.Collection(Logic.Graphics.GDIPlusExtentions)
            Dim imgext = New Logic.FileSystem.Path(e.EntryPath).Extention

            ' Only entries of the current archive whose extension is one GDI+ can read are
            ' previewed; other selections leave the picture unchanged.
            If (CurrentPath = e.ArchivePath) _
                And (ImageExtentions.Contains(imgext)) Then
                Dim Pair = CurrentBuffer.TryItem(e.EntryPath)

                ' On a buffer miss the entry is extracted with the process built from the default
                ' compression setting for the archive's extension.
                If Pair Is Nothing Then
                    Pair = New EntryImagePair(New String(e.EntryPath), Nothing)

                    Dim ds As IO.MemoryStream = Nothing
                    Dim ap As AppBase.ArchiveProcess = Nothing
                    Dim DefCompCfg = Me.AppBase.Config.ExportableGroup.DefaultCompressSetting
                    Dim ArcOpt As AppBase.ArchiveOptionConfig = Nothing
                    ArcOpt = DefCompCfg(New Logic.FileSystem.Path(e.ArchivePath).Extention)
                    If ArcOpt IsNot Nothing Then ap = ArcOpt.CreateProcess(Me.AppBase, Nothing)
                    If ap IsNot Nothing Then
                        If ap.Extract(ds, e.EntryPath, e.ArchivePath) = AppBase.RESULT.OK Then
                            Pair.StreamedImage = Logic.Graphics.StreamedImage.TryInstance(ds)
                            ' A StreamedImage is stored even when decoding fails, so a later
                            ' selection of the same entry finds it in the buffer instead of
                            ' extracting again.
                            If Pair.StreamedImage Is Nothing Then
                                Pair.StreamedImage = New Logic.Graphics.StreamedImage(Nothing)
                            End If
                            ' Only successful extractions are buffered; otherwise Pair keeps no
                            ' image and is drawn from Nothing.
                            CurrentBuffer.Enqueue(Pair)
                        End If
                    End If
                End If

                Me.DrawImage = Pair.StreamedImage

                Me.PictureBox1.Image = Nothing
            End If
        End If
    End Sub

    Private Sub ArchiveItemCoverLoad(ByVal e As AppBase.ArchiveItemImageLoadArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New Logic.Echoes(Of AppBase.ArchiveItemImageLoadArgs).Handler(AddressOf Me.ArchiveItemCoverLoad), e)
        Else

            ' The Item getter creates an empty record on first use, so a cover is recorded for the
            ' archive even when it is not the current one.
            Dim Pair = Me.LastLoadImage.Item(e.ArchivePath)

            If (CurrentPath = e.ArchivePath) Then
                If e.StreamedImage IsNot Nothing Then
                    ' Item adds a pair for the entry if it is not buffered yet, so the loaded
                    ' image is reused by ArchiveItemEntrySelected.
                    Me.CurrentBuffer.Item(e.EntryPath).StreamedImage = e.StreamedImage
                End If
                Me.DrawImage = e.StreamedImage
                Me.PictureBox1.Image = Nothing
            End If

            Pair.EntryPath = e.EntryPath
            Pair.StreamedImage = e.StreamedImage
        End If
    End Sub

    Private Sub ArchiveItemRemoved(ByVal e As AppBase.ArchiveItemRemovedArgs)
        ' Acts only when the removed archive is the one on display.
        If e.Path IsNot Nothing AndAlso e.Path.Equals(Me.CurrentPath) Then
            Me.LastLoadImage.Remove(e.Path)
            Me.CurrentBuffer.Clear()
            ' Clearing the DrawItem makes its Inner fall back to the boot image.
            If Me.DrawImage IsNot Nothing Then Me.DrawImage.Clear()
            Me.PictureBox1.Image = Nothing
        End If
    End Sub

    Private Sub ArchiveItemSelected(ByVal e As AppBase.ArchiveItemSelectedArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New Logic.Echoes(Of AppBase.ArchiveItemSelectedArgs).Handler(AddressOf Me.ArchiveItemSelected), e)
        Else
            ' Reset happens first, so a Nothing path leaves the control empty and painting
            ' nothing.
            Me.CurrentPath = Nothing
            Me.CurrentBuffer.Clear()
            Me.DrawImage = Nothing

            If e.Path IsNot Nothing Then
                Me.CurrentPath = New String(e.Path)
                ' Contains is checked first because the Item getter would otherwise insert an
                ' empty record.
                If (Me.LastLoadImage.Contains(Me.CurrentPath)) Then
                    Dim Pair = Me.LastLoadImage.Item(Me.CurrentPath)
                    If Pair.StreamedImage IsNot Nothing Then
                        Me.DrawImage = Pair.StreamedImage
                    End If
                End If
            End If

            Me.PictureBox1.Image = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Links an entry path inside an archive to its decoded image.
    ''' </summary>
    Private Class EntryImagePair
        Public Sub New(Optional ByVal EntryPath As String = Nothing, Optional ByVal StreamedImage As Logic.Graphics.StreamedImage = Nothing)
            Me.EntryPath = EntryPath
            Me.StreamedImage = StreamedImage
        End Sub

        Private m_EntryPath As String = String.Empty

        Public Property EntryPath As String
            Get
                Return Me.m_EntryPath
            End Get
            Set(ByVal value As String)
                ' Nothing becomes an empty string, so lookups can call Equals on EntryPath without
                ' a null check.
                If value Is Nothing Then value = String.Empty
                Me.m_EntryPath = value
            End Set
        End Property

        Public StreamedImage As Logic.Graphics.StreamedImage = Nothing

        Public Class Collections
            Public Class Queue
                Private Payload As New Generic.Queue(Of EntryImagePair)

                Public Sub Clear()
                    Me.Payload.Clear()
                    GC.Collect()
                End Sub

                ''' <summary>
                ''' Returns False for Nothing or an entry path already present, leaving the queue
                ''' unchanged.
                ''' </summary>
                Public Function Enqueue(ByVal Src As EntryImagePair) As Boolean
                    If Src Is Nothing Then Return False
                    If Me.TryItem(Src.EntryPath) IsNot Nothing Then Return False
                    Me.Payload.Enqueue(Src)
                    ' When the count passes 16 the oldest pairs are dropped until 8 remain: adding
                    ' the 17th drops the 9 oldest.
                    If ItemCountCompactionMax < Me.Payload.Count Then
                        While ItemCountCompactionMin < Me.Payload.Count
                            Me.Payload.Dequeue()
                        End While
                        ' Dropped pairs may hold images, so a collection is requested right after
                        ' trimming.
                        GC.Collect()
                    End If
                    Return True
                End Function

                Default Public ReadOnly Property TryItem(ByVal EntryPath As String) As EntryImagePair
                    Get
                        If EntryPath Is Nothing Then EntryPath = String.Empty
                        ' Linear search with case-sensitive ordinal comparison; returns Nothing on
                        ' a miss without adding anything.
                        For Each Pair As EntryImagePair In Me.Payload
                            If Pair IsNot Nothing Then
                                If Pair.EntryPath.Equals(EntryPath) Then Return Pair
                            End If
                        Next
                        Return Nothing
                    End Get
                End Property

                ''' <summary>
                ''' Unlike TryItem, this getter adds an empty pair on a miss; Enqueue may then trim
                ''' older pairs, but the newly added pair stays.
                ''' </summary>
                Public ReadOnly Property Item(ByVal EntryPath As String) As EntryImagePair
                    Get
                        If EntryPath Is Nothing Then EntryPath = String.Empty
                        Dim Pair = Me.TryItem(EntryPath)
                        If Pair Is Nothing Then
                            Pair = New EntryImagePair(New String(EntryPath), Nothing)
                            Me.Enqueue(Pair)
                        End If
                        Return Pair
                    End Get
                End Property

                ''' <summary>
                ''' Must be declared before ItemCountCompactionMin, which reads it during shared
                ''' initialization.
                ''' </summary>
                Public Shared ReadOnly ItemCountCompactionMax As Integer = 16
                Public Shared ReadOnly ItemCountCompactionMin As Integer = CInt(Math.Max(1, ItemCountCompactionMax / 2))
            End Class

            Public Class ArchivePathDictionary
                ''' <summary>
                ''' Null archive paths are mapped to the empty string throughout, since Dictionary
                ''' keys cannot be Nothing.
                ''' </summary>
                Private Payload As New Generic.Dictionary(Of String, EntryImagePair)

                Public Sub Clear()
                    Me.Payload.Clear()
                End Sub

                Public Function Contains(ByVal ArchivePath As String) As Boolean
                    If ArchivePath Is Nothing Then ArchivePath = String.Empty
                    Return Me.Payload.ContainsKey(ArchivePath)
                End Function

                ''' <summary>
                ''' Reading a missing key inserts and returns an empty pair, so callers that must
                ''' not add entries check Contains first.
                ''' </summary>
                Default Public Property Item(ByVal ArchivePath As String) As EntryImagePair
                    Get
                        If ArchivePath Is Nothing Then ArchivePath = String.Empty
                        If Me.Contains(ArchivePath) Then
                            Return Me.Payload.Item(ArchivePath)
                        Else
                            Dim r As New EntryImagePair(Nothing, Nothing)
                            Me.Payload.Item(ArchivePath) = r
                            Return r
                        End If
                    End Get
                    Set(ByVal value As EntryImagePair)
                        If ArchivePath Is Nothing Then ArchivePath = String.Empty
                        ' A Nothing value is stored as an empty pair, so the getter never returns
                        ' Nothing.
                        If value Is Nothing Then value = New EntryImagePair(Nothing, Nothing)
                        Me.Payload.Item(ArchivePath) = value
                    End Set
                End Property

                Public Sub Remove(ByVal ArchivePath As String)
                    If ArchivePath Is Nothing Then ArchivePath = String.Empty
                    Me.Payload.Remove(ArchivePath)
                End Sub
            End Class
        End Class
    End Class

    Private Class DrawItem
        Private Payload As Logic.Graphics.StreamedImage = Nothing

        Public Sub New(Optional ByVal src As Logic.Graphics.StreamedImage = Nothing)
            Me.Payload = src
        End Sub

        Public Sub Clear()
            Me.Payload = Nothing
        End Sub

        ''' <summary>
        ''' Lets a StreamedImage be assigned straight to the DrawImage field.
        ''' </summary>
        Public Shared Widening Operator CType(ByVal src As Logic.Graphics.StreamedImage) As DrawItem
            Return New DrawItem(src)
        End Operator

        ''' <summary>
        ''' Returns the boot image when there is no StreamedImage and the no-image picture when its
        ''' image is Nothing, so Paint always has something to draw.
        ''' </summary>
        Public ReadOnly Property Inner() As Image
            Get
                If Me.Payload Is Nothing Then Return My.Resources.boot_image
                If Me.Payload.Image Is Nothing Then Return My.Resources.no_image
                Return Me.Payload.Image
            End Get
        End Property
    End Class

    Private Sub CoverLoader_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Runs the AppBase setter, which removes the handlers before the control goes away.
        Me.AppBase = Nothing
    End Sub
End Class
