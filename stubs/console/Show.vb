' Stand-in for the lighting console (see Server.vb): the show it holds, the answers to
' HC.GetProperty and the commands that change it.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' One console item (fixture, output, cue list, cue, look page, look, variable page, variable):
''' its properties by lower-case name, and its children (the cues of a list, the looks of a page).
''' </summary>
Public Class ShowItem
    Public Props As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Children As New List(Of ShowItem)
    ''' <summary>Fixture levels a recorded cue or look holds, by fixture number.</summary>
    Public Levels As Dictionary(Of Integer, Integer)
    Public Current As ShowItem

    Default Public Property Item(ByVal name As String) As String
        Get
            Dim v As String = Nothing
            Props.TryGetValue(name, v)
            Return v
        End Get
        Set(ByVal value As String)
            Props(name) = value
        End Set
    End Property
End Class

Public Class Show
    Public EngineVersion As String = ""
    Public Fixtures As New List(Of ShowItem)
    Public Outputs As New List(Of ShowItem)
    Public CueLists As New List(Of ShowItem)
    Public LookPages As New List(Of ShowItem)
    Public VariablePages As New List(Of ShowItem)
    Public Selected As New HashSet(Of Integer)
    Public Captured As New Dictionary(Of Integer, Integer)
    Public FlashedFixture As Integer
    Public FlashedOutput As Integer
    Private NextHandle As Integer = 1000

    Public Shared Function Load(ByVal path As String) As Show
        Dim s As New Show
        Dim parent As ShowItem = Nothing
        For Each line As String In File.ReadAllLines(path)
            If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
            Dim f() As String = line.Split("|"c)
            Select Case f(0)
                Case "engineversion"
                    s.EngineVersion = f(1)
                Case "fixture"
                    s.Fixtures.Add(s.NewItem("number", f(1), "handle", f(2), "address", f(3), "intensity", f(4), "base", f(4), "state", f(5), "mlhandle", f(6)))
                Case "outputs"
                    For n As Integer = 1 To Integer.Parse(f(1))
                        s.Outputs.Add(s.NewItem("number", n.ToString()))
                    Next
                Case "cuelist"
                    parent = s.NewItem("name", f(1))
                    s.CueLists.Add(parent)
                Case "cue"
                    parent.Children.Add(s.NewItem("number", f(1), "name", f(2)))
                Case "lookpage"
                    parent = s.NewItem("name", f(1), "predefined", f(2))
                    s.LookPages.Add(parent)
                Case "look"
                    parent.Children.Add(s.NewItem("number", f(1), "name", f(2), "type", f(3), "index", f(4), "value", f(5)))
                Case "variablepage"
                    parent = s.NewItem("name", f(1))
                    s.VariablePages.Add(parent)
                Case "variable"
                    parent.Children.Add(s.NewItem("name", f(1), "type", f(2), "value", f(3)))
            End Select
        Next
        Return s
    End Function

    ''' <summary>Makes an item from name/value pairs; it gets a new handle unless one is given.</summary>
    Private Function NewItem(ByVal ParamArray pairs() As String) As ShowItem
        Dim it As New ShowItem
        it("handle") = NextHandle.ToString()
        NextHandle += 1
        For i As Integer = 0 To pairs.Length - 2 Step 2
            it(pairs(i)) = pairs(i + 1)
        Next
        Return it
    End Function

#Region "Queries"
    ''' <summary>
    ''' Answers HC.GetProperty(cat[,parent][,item],props...) with each prop's value of each chosen
    ''' item, all separated by TABs, between "cat>" and "&lt;".
    ''' </summary>
    Public Function GetProperty(ByVal args As List(Of String)) As String
        Dim cat As String = Unquote(args(0))
        Dim selectors As New List(Of String)
        Dim props As New List(Of String)
        Dim quoted As Boolean
        For Each a As String In args.GetRange(1, args.Count - 1)
            Dim u As String = Unquote(a)
            If props.Count = 0 AndAlso (Not a.StartsWith("'") OrElse u = "*" OrElse u.StartsWith("#") OrElse (u <> "" AndAlso Char.IsDigit(u(0)))) Then
                selectors.Add(u)
                quoted = a.StartsWith("'")
            Else
                props.Add(u.ToLowerInvariant())
            End If
        Next
        Dim parent As String = If(selectors.Count = 2, selectors(0), Nothing)
        Dim item As String = If(selectors.Count = 0, Nothing, selectors(selectors.Count - 1))
        Dim values As New List(Of String)
        For Each it As ShowItem In Choose(cat, parent, item, quoted)
            For Each p As String In props
                values.Add(Value(cat, it, p))
            Next
        Next
        Return args(0) & ">" & String.Join(vbTab, values.ToArray()) & "<"
    End Function

    Private Function Choose(ByVal cat As String, ByVal parent As String, ByVal item As String, ByVal quoted As Boolean) As List(Of ShowItem)
        Dim pool As New List(Of ShowItem)
        Select Case cat
            Case "system"
                pool.Add(New ShowItem)
                Return pool
            Case "fixture" : pool.AddRange(Fixtures)
            Case "output" : pool.AddRange(Outputs)
            Case "cuelist" : pool.AddRange(CueLists)
            Case "lookpage" : pool.AddRange(LookPages)
            Case "variablepage" : pool.AddRange(VariablePages)
            Case "cue", "look", "variable"
                For Each p As ShowItem In ParentsOf(cat)
                    If parent Is Nothing OrElse p("handle") = parent Then pool.AddRange(p.Children)
                Next
        End Select
        If item = "*" Then Return pool
        Dim chosen As New List(Of ShowItem)
        If item.StartsWith("#") Then
            Dim range() As String = item.Substring(1).Split("/"c)
            Dim low As Integer = Integer.Parse(range(0)), high As Integer = Integer.Parse(range(range.Length - 1))
            chosen = pool.FindAll(Function(f) CInt(f("number")) >= low AndAlso CInt(f("number")) <= high)
        ElseIf quoted Then
            ' A quoted list of one number or more names fixtures by their 0-based position among
            ' the patched ones, and outputs by number; an unquoted number is a handle.
            For Each n As String In item.Split(","c)
                Dim k As Integer = Integer.Parse(n)
                If cat = "fixture" Then
                    If k >= 0 AndAlso k < pool.Count Then chosen.Add(pool(k))
                Else
                    chosen.AddRange(pool.FindAll(Function(o) o("number") = k.ToString()))
                End If
            Next
        Else
            chosen = pool.FindAll(Function(o) o("handle") = item)
        End If
        Return chosen
    End Function

    Private Function ParentsOf(ByVal cat As String) As List(Of ShowItem)
        Select Case cat
            Case "cue" : Return CueLists
            Case "look" : Return LookPages
            Case Else : Return VariablePages
        End Select
    End Function

    Private Function Value(ByVal cat As String, ByVal it As ShowItem, ByVal prop As String) As String
        Select Case cat & "." & prop
            Case "system.engineversion" : Return EngineVersion
            Case "fixture.intensity"
                If FlashedFixture <> 0 AndAlso it("number") = FlashedFixture.ToString() Then Return "100"
            Case "output.value" : Return OutputValue(CInt(it("number"))).ToString()
            Case "cuelist.currentcue" : Return CueString(it.Current)
            Case "cuelist.nextcue" : Return CueString(NextCue(it))
            Case "lookpage.numlooks" : Return it.Children.Count.ToString()
            Case "cue.flags"
                For Each l As ShowItem In CueLists
                    If l.Current Is it Then Return "1"
                Next
                Return "0"
        End Select
        Return If(it(prop), "")
    End Function

    ''' <summary>
    ''' A flashed output reads 100, a captured one its captured level, any other the intensity of
    ''' the fixture patched to it, or 0.
    ''' </summary>
    Public Function OutputValue(ByVal number As Integer) As Integer
        If number = FlashedOutput Then Return 100
        If Captured.ContainsKey(number) Then Return Captured(number)
        Dim f As ShowItem = Fixtures.Find(Function(x) x("address") = number.ToString())
        If f Is Nothing Then Return 0
        Return CInt(Value("fixture", f, "intensity"))
    End Function

    Private Shared Function CueString(ByVal cue As ShowItem) As String
        If cue Is Nothing Then Return ""
        Return "Cue " & cue("number") & " " & cue("name")
    End Function

    Private Shared Function NextCue(ByVal list As ShowItem) As ShowItem
        Dim i As Integer = list.Children.IndexOf(list.Current) + 1
        Return If(i < list.Children.Count, list.Children(i), Nothing)
    End Function
#End Region

#Region "Commands"
    ''' <summary>
    ''' Applies one HC command and returns the line to answer, or Nothing for commands that are not
    ''' answered. Throws on a command it does not know.
    ''' </summary>
    Public Function Apply(ByVal name As String, ByVal a As List(Of String)) As String
        Select Case name
            Case "Select"
                SelectSpec(Unquote(a(0)))
            Case "SetLevel"
                For Each f As ShowItem In Fixtures
                    If Selected.Contains(CInt(f("number"))) Then f("intensity") = Percent(a(1)).ToString()
                Next
            Case "ReleaseAll"
                For Each f As ShowItem In Fixtures
                    f("intensity") = f("base")
                Next
                Selected.Clear()
                Captured.Clear()
            Case "OutputCapture"
                Captured(CInt(a(0))) = Percent(a(1))
            Case "OutputRelease"
                Captured.Remove(CInt(a(0)))
            Case "FlashFixture"
                FlashedFixture = CInt(Unquote(a(0)))
            Case "FlashOutput"
                FlashedOutput = CInt(Unquote(a(0)))
            Case "RecordCue", "RecordLook"
                Dim page As ShowItem = Named(If(name = "RecordCue", CueLists, LookPages), a(0))
                Dim rec As ShowItem = page.Children.Find(Function(c) Number(c("number")) = Number(a(1)))
                If rec Is Nothing Then
                    rec = NewItem("number", a(1), "name", name.Substring(6) & " " & a(1), "type", "1", "index", page.Children.Count.ToString(), "value", "0")
                    page.Children.Add(rec)
                    page.Children.Sort(Function(x, y) Number(x("number")).CompareTo(Number(y("number"))))
                End If
                rec.Levels = New Dictionary(Of Integer, Integer)
                For Each f As ShowItem In Fixtures
                    rec.Levels(CInt(f("number"))) = CInt(f("intensity"))
                Next
            Case "CueListGo"
                Dim list As ShowItem = Named(CueLists, a(0))
                GoTo_(list, NextCue(list))
            Case "CueListGotoAndHalt", "CueListGotoAndExecuteFollows"
                Dim list As ShowItem = Named(CueLists, a(0))
                GoTo_(list, list.Children.Find(Function(c) Number(c("number")) = Number(a(1))))
            Case "CueListHaltBack"
                Dim list As ShowItem = Named(CueLists, a(0))
                Dim i As Integer = list.Children.IndexOf(list.Current) - 1
                GoTo_(list, If(i >= 0, list.Children(i), Nothing))
            Case "CueListRelease"
                Named(CueLists, a(0)).Current = Nothing
            Case "LookFade"
                Dim page As ShowItem = Named(LookPages, a(0))
                page.Children.Find(Function(l) l("number") = Unquote(a(1)))("value") = a(2)
            Case "VariableSet"
                Dim v As ShowItem = Named(VariablePages, a(0)).Children(CInt(a(1)) - 1)
                v("value") = a(2)
                Return v("value")
            Case Else
                Throw New ArgumentException("unknown command " & name)
        End Select
        Return Nothing
    End Function

    ''' <summary>A cue that becomes current sets the fixture levels it was recorded with.</summary>
    Private Sub GoTo_(ByVal list As ShowItem, ByVal cue As ShowItem)
        list.Current = cue
        If cue Is Nothing OrElse cue.Levels Is Nothing Then Return
        For Each f As ShowItem In Fixtures
            If cue.Levels.ContainsKey(CInt(f("number"))) Then f("intensity") = cue.Levels(CInt(f("number"))).ToString()
        Next
    End Sub

    ''' <summary>
    ''' Adds to the selection: "+" adds, "-" takes away, "a/b" is the span a to b; so "0-5" only
    ''' takes 5 away.
    ''' </summary>
    Private Sub SelectSpec(ByVal spec As String)
        For Each m As Match In Regex.Matches(spec, "([+-]?)\s*(\d+)(?:\s*/\s*(\d+))?")
            Dim low As Integer = CInt(m.Groups(2).Value)
            Dim high As Integer = If(m.Groups(3).Success, CInt(m.Groups(3).Value), low)
            For n As Integer = low To high
                If m.Groups(1).Value = "-" Then
                    Selected.Remove(n)
                ElseIf n > 0 Then
                    Selected.Add(n)
                End If
            Next
        Next
    End Sub

    Private Shared Function Named(ByVal items As List(Of ShowItem), ByVal quotedName As String) As ShowItem
        Dim n As String = Unquote(quotedName)
        Dim it As ShowItem = items.Find(Function(x) x("name") = n)
        If it Is Nothing Then Throw New ArgumentException("no item named " & n)
        Return it
    End Function

    Private Shared Function Percent(ByVal s As String) As Integer
        Return CInt(Double.Parse(Unquote(s).TrimEnd("%"c), CultureInfo.InvariantCulture))
    End Function

    Private Shared Function Number(ByVal s As String) As Double
        Return Double.Parse(Unquote(s), CultureInfo.InvariantCulture)
    End Function
#End Region

    Public Shared Function Unquote(ByVal s As String) As String
        s = s.Trim()
        If s.Length >= 2 AndAlso s.StartsWith("'") AndAlso s.EndsWith("'") Then Return s.Substring(1, s.Length - 2)
        Return s
    End Function

    ''' <summary>Splits an argument list on the commas that stand outside quotes.</summary>
    Public Shared Function SplitArgs(ByVal s As String) As List(Of String)
        Dim result As New List(Of String)
        Dim cur As New StringBuilder
        Dim quoted As Boolean = False
        For Each c As Char In s
            If c = "'"c Then quoted = Not quoted
            If c = ","c AndAlso Not quoted Then
                result.Add(cur.ToString().Trim())
                cur.Clear()
            Else
                cur.Append(c)
            End If
        Next
        If cur.ToString().Trim() <> "" OrElse result.Count > 0 Then result.Add(cur.ToString().Trim())
        Return result
    End Function
End Class
