' Builds a catalog of numbered buttons with names and descriptions, and converts typed text (a
' number, a name, or a label ending in a bracketed number) into catalog entries. Load fills the
' base list from a documentation HTML table when that table gives enough rows, and otherwise from
' a pipe-separated resource in the assembly. Load keeps that list in mBase, and LoadMacros appends
' the profile's macro files to a copy of it, so LoadMacros must run after Load. Both end in
' SetEntries, which rebuilds the number and name lookups that TryGetNumber, Normalize and Describe
' read.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Friend NotInheritable Class ButtonCatalog

    ''' <summary>
    ''' A parsed documentation table with fewer rows than this is not trusted, and the built-in list
    ''' is used instead.
    ''' </summary>
    Private Const MinimumEntries As Integer = 50

    ''' <summary>
    ''' Only macro files numbered within this inclusive range, 20000 to 21999, become catalog
    ''' entries.
    ''' </summary>
    Friend Const FirstMacroButton As Integer = 20000
    Friend Const LastMacroButton As Integer = 21999

    ''' <summary>
    ''' Captures a number in brackets at the very end of the text, so "Cycle start (128)" yields
    ''' 128.
    ''' </summary>
    Private Shared ReadOnly NumberInBrackets As New Regex("\((\d+)\)\s*$", RegexOptions.Compiled)
    Private Shared ReadOnly RowPattern As New Regex("<tr\b.*?</tr>", RegexOptions.IgnoreCase Or RegexOptions.Compiled Or RegexOptions.Singleline)
    Private Shared ReadOnly CellPattern As New Regex("<td\b.*?</td>", RegexOptions.IgnoreCase Or RegexOptions.Compiled Or RegexOptions.Singleline)
    Private Shared ReadOnly TagPattern As New Regex("<[^>]+>", RegexOptions.Compiled)
    Private Shared ReadOnly MacroFileName As New Regex("^[Mm](\d+)\.txt$", RegexOptions.Compiled)
    ''' <summary>
    ''' Strips a leading macro number such as "M20005 - " or "m20005:" from a description line.
    ''' </summary>
    Private Shared ReadOnly MacroNumberPrefix As New Regex("^[Mm]\d+\s*[,:-]?\s*", RegexOptions.Compiled)
    Private Shared ReadOnly SpacePattern As New Regex("\s+", RegexOptions.Compiled)

    ''' <summary>
    ''' Holds the base list from the last Load, without macros, so each LoadMacros call starts again
    ''' from it instead of stacking macros.
    ''' </summary>
    Private Shared mBase As New List(Of ButtonEntry)
    Private Shared mEntries As New List(Of ButtonEntry)
    Private Shared mByNumber As New Dictionary(Of Integer, ButtonEntry)
    Private Shared mByName As New Dictionary(Of String, ButtonEntry)(StringComparer.OrdinalIgnoreCase)

    Private Sub New()
    End Sub

    Friend Shared ReadOnly Property Entries As IReadOnlyList(Of ButtonEntry)
        Get
            Return mEntries
        End Get
    End Property

    Friend Shared Property FromUccncDocumentation As Boolean

    Friend Shared Sub Load(uccncFolder As String)
        ' When the documentation file is missing or cannot be read, this stays Nothing and the
        ' built-in list is used.
        Dim Loaded As List(Of ButtonEntry) = Nothing

        FromUccncDocumentation = False

        ' Any read or parse failure is swallowed, and loading falls through to the built-in list.
        Try
            Dim HtmlPath As String = Path.Combine(uccncFolder, "Documentation", "Buttons_by_number.htm")
            If File.Exists(HtmlPath) Then
                Loaded = ParseHtml(File.ReadAllText(HtmlPath, Encoding.GetEncoding(28591)))
                ' The flag is true only when the documentation itself supplied at least
                ' MinimumEntries rows.
                FromUccncDocumentation = Loaded.Count >= MinimumEntries
            End If
        Catch
        End Try

        If Loaded Is Nothing OrElse Loaded.Count < MinimumEntries Then Loaded = ParseBuiltIn()

        mBase = Loaded
        SetEntries(Loaded)
    End Sub

    Friend Shared Property MacroCount As Integer

    Friend Shared Sub LoadMacros(uccncFolder As String, profileName As String)
        Dim Macros As List(Of ButtonEntry) = Nothing

        ' With no profile name or a failing folder read, Macros stays Nothing and MacroCount
        ' becomes 0.
        Try
            If Not String.IsNullOrEmpty(profileName) Then
                Macros = ReadMacroFolder(Path.Combine(uccncFolder, "Profiles", "Macro_" & profileName))
            End If
        Catch
        End Try

        Dim Combined As New List(Of ButtonEntry)(mBase)
        ' Macros go after the base entries, so when numbers or names clash, SetEntries keeps the
        ' base entry in the lookups.
        If Macros IsNot Nothing Then Combined.AddRange(Macros)
        MacroCount = If(Macros Is Nothing, 0, Macros.Count)
        SetEntries(Combined)
    End Sub

    Friend Shared Function ReadMacroFolder(folder As String) As List(Of ButtonEntry)
        Dim Result As New List(Of ButtonEntry)
        If Not Directory.Exists(folder) Then Return Result

        For Each File As String In Directory.GetFiles(folder, "*.txt")
            Dim Match As Match = MacroFileName.Match(Path.GetFileName(File))
            Dim Number As Integer
            ' NumberStyles.None rejects signs and spaces, so "M-5.txt" or "M 20001.txt" is
            ' skipped, as is "M19999.txt", which falls outside the range.
            If Match.Success AndAlso Integer.TryParse(Match.Groups(1).Value, NumberStyles.None, CultureInfo.InvariantCulture, Number) AndAlso Number >= FirstMacroButton AndAlso Number <= LastMacroButton Then
                Dim Description As String = MacroDescription(File)
                Dim Label As String = "M" & Number.ToString(CultureInfo.InvariantCulture)
                ' A description over 40 characters is cut to 40, trimmed and given "...", so the
                ' label reads, for example, "M20005 Warm up spindle".
                If Description.Length > 0 Then Label &= " " & If(Description.Length > 40, Description.Substring(0, 40).TrimEnd() & "...", Description)
                Result.Add(New ButtonEntry(Number, Label, If(Description.Length > 0, "User macro: " & Description, "User macro")))
            End If
        Next

        Result.Sort(Function(a, b) a.Number.CompareTo(b.Number))
        Return Result
    End Function

    ''' <summary>
    ''' Looks at most at the first five lines, where blank lines count toward the five, and stops at
    ''' the first line that is not a comment; any read error gives "".
    ''' </summary>
    Private Shared Function MacroDescription(file As String) As String
        ' The first useful comment line of the macro file describes it.
        Try
            Using Reader As New StreamReader(file, Encoding.UTF8)
                For LineNumber As Integer = 1 To 5
                    Dim Line As String = Reader.ReadLine()
                    If Line Is Nothing Then Exit For
                    Line = Line.Trim()
                    If Line.Length = 0 Then Continue For
                    If Not (Line.StartsWith("//", StringComparison.Ordinal) OrElse Line.StartsWith("/*", StringComparison.Ordinal) OrElse Line.StartsWith("*", StringComparison.Ordinal)) Then Exit For
                    Dim Text As String = Line.TrimStart("/"c, "*"c, " "c, ControlChars.Tab).Replace("*/", "").Trim()
                    ' After whitespace is collapsed, a leading macro number is removed: "// M20005
                    ' - Warm up spindle" gives "Warm up spindle", and a line holding only the
                    ' number gives "" and moves on to the next line.
                    Text = MacroNumberPrefix.Replace(SpacePattern.Replace(Text, " "), "")
                    If Text.Length > 0 Then Return Text
                Next
            End Using
        Catch
        End Try
        Return ""
    End Function

    Private Shared Sub SetEntries(list As List(Of ButtonEntry))
        ' New dictionaries are built first and swapped into the fields only at the end, so lookups
        ' never see a half-filled map.
        Dim ByNumber As New Dictionary(Of Integer, ButtonEntry)
        Dim ByName As New Dictionary(Of String, ButtonEntry)(StringComparer.OrdinalIgnoreCase)
        For Each Entry As ButtonEntry In list
            ' The first entry with a given number or name wins, and later duplicates stay in the
            ' list but are not reachable by lookup.
            If Not ByNumber.ContainsKey(Entry.Number) Then ByNumber.Add(Entry.Number, Entry)
            If Not ByName.ContainsKey(Entry.Name) Then ByName.Add(Entry.Name, Entry)
        Next
        mEntries = list
        mByNumber = ByNumber
        mByName = ByName
    End Sub

    Friend Shared Function ParseHtml(html As String) As List(Of ButtonEntry)
        Dim Result As New List(Of ButtonEntry)

        For Each Row As Match In RowPattern.Matches(html)
            Dim Cells As MatchCollection = CellPattern.Matches(Row.Value)
            Dim Number As Integer
            ' A row counts only when it has at least three cells and its first cell is a plain
            ' unsigned integer, so header rows and rows made only of headings are skipped.
            If Cells.Count >= 3 AndAlso Integer.TryParse(CellText(Cells(0).Value), NumberStyles.None, CultureInfo.InvariantCulture, Number) Then
                Dim Name As String = CellText(Cells(1).Value)
                If Name.Length = 0 OrElse Name.StartsWith("R*", StringComparison.Ordinal) Then Continue For
                Result.Add(New ButtonEntry(Number, Name, CellText(Cells(2).Value)))
            End If
        Next

        Result.Sort(Function(a, b) a.Number.CompareTo(b.Number))
        Return Result
    End Function

    Private Shared Function CellText(cellHtml As String) As String
        ' Tags become spaces before entities are decoded, so "Feed<br>hold" reads "Feed hold"
        ' rather than "Feedhold".
        Dim Text As String = WebUtility.HtmlDecode(TagPattern.Replace(cellHtml, " "))
        Return SpacePattern.Replace(Text, " ").Trim()
    End Function

    ' number|name pairs compiled into the assembly (used when the HTML is not available)
    Friend Shared Function ParseBuiltIn() As List(Of ButtonEntry)
        Dim Result As New List(Of ButtonEntry)
        Dim Assembly As Reflection.Assembly = GetType(ButtonCatalog).Assembly

        For Each Resource As String In Assembly.GetManifestResourceNames()
            If Not Resource.EndsWith("ButtonCodes.txt", StringComparison.OrdinalIgnoreCase) Then Continue For

            Using Reader As New StreamReader(Assembly.GetManifestResourceStream(Resource), Encoding.UTF8)
                While True
                    Dim Line As String = Reader.ReadLine()
                    If Line Is Nothing Then Exit For
                    ' A line must split into exactly one number and one name, and that name is
                    ' used as it stands.
                    Dim Parts As String() = Line.Split("|"c)
                    If Parts.Length <> 2 Then Continue While

                    Dim Number As Integer
                    If Integer.TryParse(Parts(0), NumberStyles.None, CultureInfo.InvariantCulture, Number) Then
                        Result.Add(New ButtonEntry(Number, Parts(1), ""))
                    End If
                End While
            End Using
        Next

        Return Result
    End Function

    Friend Shared Function TryGetNumber(text As String, ByRef number As Integer) As Boolean
        ' The first, culture-dependent parse accepts surrounding whitespace and a sign, and it
        ' returns False for Nothing, which the next line then returns.
        If Integer.TryParse(text, number) Then Return True
        If text Is Nothing Then Return False

        Dim Bracketed As Match = NumberInBrackets.Match(text)
        If Bracketed.Success AndAlso Integer.TryParse(Bracketed.Groups(1).Value, NumberStyles.None, CultureInfo.InvariantCulture, number) Then Return True

        Dim Entry As ButtonEntry = Nothing
        ' As a last resort the trimmed text is matched against entry names without regard to case.
        If mByName.TryGetValue(text.Trim(), Entry) Then
            number = Entry.Number
            Return True
        End If

        Return False
    End Function

    Friend Shared Function Normalize(text As String) As String
        Dim Number As Integer
        If text Is Nothing Then Return text
        Dim Trimmed As String = text.Trim()
        ' Text that is blank or cannot be resolved comes back unchanged, without trimming.
        If Trimmed.Length = 0 OrElse Not TryGetNumber(Trimmed, Number) Then Return text

        Dim Entry As ButtonEntry = Nothing
        ' A resolved number that is not in the catalog also returns the original text, so "99999"
        ' stays "99999".
        If mByNumber.TryGetValue(Number, Entry) Then Return Entry.Label
        Return text
    End Function

    Friend Shared Function Describe(text As String) As String
        Dim Number As Integer
        Dim Entry As ButtonEntry = Nothing
        ' Gives "" when the text cannot be resolved or its number is unknown, and otherwise gives
        ' the label, followed by ": " and the description when there is one.
        If Not TryGetNumber(text, Number) OrElse Not mByNumber.TryGetValue(Number, Entry) Then Return ""
        If Entry.Description.Length = 0 Then Return Entry.Label
        Return Entry.Label & ": " & Entry.Description
    End Function

End Class
