''' <summary>
''' Expands %Key% placeholders in a user command string into the archive paths and options held by
''' this instance, and collects the process flags the string asks for. The path properties write
''' into one case-insensitive table, which keeps each path both plain and in double quotes under an
''' underscored key. Parse reads that table while scanning the command, after first refreshing the
''' Rar.exe path from the AppBase configuration when an AppBase was given. Set the properties before
''' calling Parse, because substitution uses whatever the table holds at that moment.
''' </summary>
Public Class CommandInfo

    Private AppBase As AppBase
    Public Sub New(Optional AppBase As AppBase = Nothing)
        Me.AppBase = AppBase
    End Sub

    ''' <summary>
    ''' Shared by the properties and Parse; keys compare without regard to case, so %arcpath% and
    ''' %ArcPath% resolve alike.
    ''' </summary>
    Private ParseTable As New ParseTableImpl
    Public Property ArcPath As String
        Get
            Return ParseTable.Item("ArcPath")
        End Get
        Set(value As String)
            ' Also stores the quoted copy under _ArcPath_; a blank value removes both keys, so the
            ' getter then returns Nothing.
            ParseTable.DoubleQuotedItem("ArcPath") = value
        End Set
    End Property

    Public Property ExtractDir As String
        Get
            Return ParseTable.Item("ExtractDir")
        End Get
        Set(value As String)
            ParseTable.DoubleQuotedItem("ExtractDir") = value
        End Set
    End Property

    Public Property EntryPath As String
        Get
            Return ParseTable.Item("EntryPath")
        End Get
        Set(value As String)
            ParseTable.DoubleQuotedItem("EntryPath") = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return ParseTable.Item("Name")
        End Get
        Set(value As String)
            ' Name gets no quoted twin, so only %Name% can be used for it, not %_Name_%.
            ParseTable.Item("Name") = value
        End Set
    End Property

    Public Class ParseResult
        ''' <summary>
        ''' Stays Nothing until Parse finishes; ToString then mirrors it.
        ''' </summary>
        Public Result As Logic.CommandLineParser.ParseResult
        Public IsCreateWindow As Boolean = False
        Public IsIgnoreStdOut As Boolean = False
        Public IsStayPrompt As Boolean = False
        Public Overrides Function ToString() As String
            If Result Is Nothing Then
                Return Nothing
            Else
                Return Result.ToString()
            End If
        End Function
    End Class
    Public Function Parse(cmd As String) As ParseResult
        ' A null command is parsed as empty, giving an empty result rather than an exception.
        If cmd Is Nothing Then
            cmd = String.Empty
        End If
        Dim Result As New ParseResult
        If Me.AppBase IsNot Nothing Then
            ' Refreshed on every call so %RarPath% and %_RarPath_% follow the current
            ' configuration; a blank configured path removes both keys.
            ParseTable.DoubleQuotedItem("RarPath") = AppBase.Archive.RarOptionConfig.RarPath
        End If

        Dim StringBuilder As New System.Text.StringBuilder(cmd.Length)
        ' The pattern splits the command into text runs, %Key% tokens and lone percent signs. With
        ' ArcPath C:\a.rar, "t %_ArcPath_% 5%%" yields "t ", the token, " 5" and "%%", building t
        ' "C:\a.rar" 5%.
        For Each Match As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(cmd, "([^%]+)|%([^%]*?)%|%")
            If Not String.IsNullOrEmpty(Match.Groups(1).Value) Then
                ' Runs are kept whole, spaces too, so "%_RarPath_% %_ArcPath_%" yields the two
                ' quoted paths as two arguments.
                StringBuilder.Append(Match.Groups(1).Value)
            ElseIf Match.Value = "%" Or Match.Value = "%%" Then
                StringBuilder.Append("%")
            Else
                Dim Key As String = Match.Groups(2).Value
                ' The three flag tokens set options on the result and add nothing to the command
                ' text.
                If String.Equals(Key, "CreateWindow", StringComparison.OrdinalIgnoreCase) Then
                    Result.IsCreateWindow = True
                ElseIf String.Equals(Key, "IgnoreStdOut", StringComparison.OrdinalIgnoreCase) Then
                    Result.IsIgnoreStdOut = True
                ElseIf String.Equals(Key, "StayPrompt", StringComparison.OrdinalIgnoreCase) Then
                    Result.IsStayPrompt = True
                ElseIf ParseTable.ContainsKey(Key) AndAlso Not String.IsNullOrWhiteSpace(ParseTable(Key)) Then
                    StringBuilder.Append(ParseTable(Key))
                ElseIf Me.AppBase IsNot Nothing Then
                    Me.AppBase.Echoing.Log.Echo($"Parse Error : %{Key}% - String is Empty", AppBase.AppendLogArgs.LogType.Log)
                    Me.AppBase.Echoing.Log.Echo($"at This Command : {cmd}", AppBase.AppendLogArgs.LogType.Log)
                End If
            End If
        Next
        Result.Result = New Logic.CommandLineParser.ParseResult(StringBuilder.ToString())
        Return Result
    End Function

    Private Class ParseTableImpl : Inherits SortedDictionary(Of String, String)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        ''' <summary>
        ''' The getter returns Nothing for an absent key instead of throwing, so the properties and
        ''' Parse can read any key freely.
        ''' </summary>
        Default Public Shadows Property Item(key As String) As String
            Get
                If Me.ContainsKey(key) Then
                    Return MyBase.Item(key)
                Else
                    Return Nothing
                End If
            End Get
            Set(value As String)
                MyBase.Item(key) = value
            End Set
        End Property

        Public WriteOnly Property DoubleQuotedItem(key As String) As String
            Set(value As String)
                ' The plain key holds the raw value, and "_key_" holds it wrapped in double quotes
                ' so that a path containing spaces stays one argument.
                If String.IsNullOrWhiteSpace(value) Then
                    Me.Remove(key)
                    Me.Remove("_" & key & "_")
                Else
                    Me.Item(key) = value
                    Me.Item("_" & key & "_") = """" & value & """"
                End If
            End Set
        End Property
    End Class

End Class
