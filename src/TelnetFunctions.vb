' Builds HC.* script commands as text and writes them over the TelnetConnection that
' TelnetConnection.GetInstance(HOSTNAME) returns on each call. Query methods go through TelnetGet,
' which wraps one HC.GetProperty call between printed markers and reads a single reply.
' ParseListResult then deals the reply's tab-separated values into one column ArrayList per
' requested property. Most query wrappers rename caller-facing property names to the engine's
' quoted lower-case names before the call and rename them back afterwards, and some rescale cue or
' look numbers by ITEM_NUMBER_SCALE. With the connection closed, send methods write nothing and
' TelnetGet returns Nothing.
Imports System.Text
Public Class TelnetFunctions
	''' <summary>
	''' Category names already carry single quotes, so they drop straight into script calls as
	''' string literals. TelnetGet also uses the quoted text as its reply marker, e.g. "'cue'&gt;".
	''' </summary>
	Private Const CAT_LOOK As String = "'look'"
	Private Const CAT_FIXTURE As String = "'fixture'"
	Private Const CAT_LOOKPAGE As String = "'lookpage'"
	Private Const CAT_CUE As String = "'cue'"
	Private Const CAT_CUELIST As String = "'cuelist'"
	Private Const CAT_VAR As String = "'variable'"
	Private Const CAT_VARPAGE As String = "'variablepage'"
	Private Const CAT_SYS As String = "'system'"
	Private Const CAT_OUTPUT As String = "'output'"

	''' <summary>
	''' Property names are pre-quoted and lower case, which is exactly what EscapeProp would
	''' produce, so they pass through it unchanged and also serve as the Hashtable keys TelnetGet
	''' returns.
	''' </summary>
	Private Const PROP_INDEX As String = "'index'"
	Private Const PROP_HANDLE As String = "'handle'"
	Private Const PROP_INTENSITY As String = "'intensity'"
	Private Const PROP_NUMBER As String = "'number'"
	Private Const PROP_MLHANDLE As String = "'mlhandle'"
	Private Const PROP_STATE As String = "'state'"
	Private Const PROP_FLAGS As String = "'flags'"
	Private Const PROP_NAME As String = "'name'"
	Private Const PROP_TYPE As String = "'type'"
	Private Const PROP_VALUE As String = "'value'"
	Private Const PROP_CURRENTCUE As String = "'currentcue'"
	Private Const PROP_NEXTCUE As String = "'nextcue'"
	Private Const PROP_ORDER As String = "'order'"
	Private Const PROP_VERSION As String = "'engineversion'"

	''' <summary>
	''' Backing field for EnableDebug; being Public Shared, it can also be set directly.
	''' </summary>
	Public Shared _print_debug As Boolean = False

	''' <summary>
	''' Sends nothing; it only returns the text the connection last stored in lastMessage.
	''' </summary>
	Public Shared Function GetConnectionStatus() As String
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		GetConnectionStatus = conn.lastMessage
	End Function

	Friend Shared Sub SendChanRelease()
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim chanRelease As String
		If conn.IsOpen Then

			' channel release 
			chanRelease = "HC.ReleaseAll()"

			conn.WriteString(chanRelease)
		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If
	End Sub

	Public Shared Property EnableDebug() As Boolean
		Get
			Return _print_debug
		End Get
		Set(ByVal Value As Boolean)
			_print_debug = Value
		End Set
	End Property

	''' <summary>
	''' chanString is placed between single quotes as given, so it must not itself contain a single
	''' quote.
	''' </summary>
	Friend Shared Sub SendChanSel(ByVal chanString As String)
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim cmd As String
		If conn.IsOpen Then

			' channel select
			cmd = "HC.Select('" & chanString & "');"

			conn.WriteString(cmd)
		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If
	End Sub

	Friend Shared Sub SendChanDeselect(ByVal chanString As String)
		' Reuses the select command with "0-" prefixed, so "5" sends HC.Select('0-5');.
		SendChanSel("0-" + chanString)
	End Sub

	Friend Shared Sub SendLevel(ByVal lev As String)
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim cmd
		If conn.IsOpen Then
			' The first argument is an empty string literal and % is appended to the level, so lev
			' "50" sends HC.SetLevel('','50%').
			cmd = "HC.SetLevel('','" & lev & "%')"
			conn.WriteString(cmd)
		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If
	End Sub

	Friend Shared Sub SendOutputCapture(ByVal Output As String, ByVal level As String)
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim cmd

		If conn.IsOpen Then
			' The output goes in unquoted and the level quoted with %, so Output "12" and level
			' "75" send HC.OutputCapture( 12, '75%' ).
			cmd = "HC.OutputCapture( " + Output + ", '" + level + "%' )"
			conn.WriteString(cmd)
		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If
	End Sub

	Friend Shared Sub SendOutputRelease(ByVal Output As String)
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim cmd

		If conn.IsOpen Then
			cmd = "HC.OutputRelease( " + Output + " )"
			conn.WriteString(cmd)
		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If
	End Sub

	Friend Shared Sub SendCueRecord(ByVal CueList As String, ByVal cue As String)
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim cmd

		If conn.IsOpen Then
			' The list name is quoted and the cue is inserted unquoted, so "Main" and "3" send
			' HC.RecordCue( 'Main',3 ).
			cmd = "HC.RecordCue( '" + CueList + "'," + cue + " )"
			conn.WriteString(cmd)
		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If
	End Sub

	Friend Shared Sub SendLookRecord(ByVal LookPage As String, ByVal Look As String)
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim cmd

		If conn.IsOpen Then
			cmd = "HC.RecordLook( '" + LookPage + "'," + Look + " )"

			conn.WriteString(cmd)
		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If
	End Sub

	Friend Shared Sub SendFlash(ByVal chanNum As Integer, ByVal typ As String)
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim cmd
		If conn.IsOpen Then
			' The comparison is exact and case sensitive; any typ other than "Output" sends a
			' fixture flash.
			If typ = "Output" Then
				cmd = "HC.FlashOutput('" + chanNum.ToString() + "');"
			Else
				cmd = "HC.FlashFixture('" + chanNum.ToString() + "');"
			End If
			conn.WriteString(cmd)

		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If
	End Sub

	''' <summary>
	''' Asks for intensity with the selector '#&lt;low&gt;', e.g. low 7 gives '#7'. It returns the
	''' intensity column, one entry per reply row, or Nothing when TelnetGet fails.
	''' </summary>
	Friend Shared Function SendChannelLevelRequest(ByVal low As Integer) As ArrayList
		Dim res As Hashtable
		Dim items As ArrayList = New ArrayList()
		items.Add(PROP_INTENSITY)
		res = TelnetGet(CAT_FIXTURE, Nothing, "'#" + low.ToString() + "'", items)
		If res IsNot Nothing Then
			Return CType(res.Item(PROP_INTENSITY), ArrayList)
		Else
			Return Nothing
		End If
	End Function

	Friend Shared Function SendActiveFixtureRequest() As ArrayList
		Dim res As Hashtable
		Dim items As ArrayList = New ArrayList()
		items.Add(PROP_HANDLE)
		' Sends the fixed selector '#1/2000' and returns the handle column, or Nothing on failure.
		res = TelnetGet(CAT_FIXTURE, Nothing, "'#1/2000'", items)
		If res IsNot Nothing Then
			Return CType(res.Item(PROP_HANDLE), ArrayList)
		Else
			Return Nothing
		End If
	End Function

	Friend Shared Function GetCueNumber(ByVal hand As Integer) As String
		Dim res As Hashtable
		Dim views As ArrayList = New ArrayList()
		Dim num As String

		views.Add(PROP_NUMBER)
		' The handle goes unquoted as the item argument. Only the first value of the number column
		' is returned.
		res = TelnetGet(CAT_CUE, Nothing, hand.ToString(), views)

		If res.Item(PROP_NUMBER) IsNot Nothing Then
			Dim nums As ArrayList = CType(res.Item(PROP_NUMBER), ArrayList)
			num = CStr(nums(0))
		Else
			num = ""
		End If

		Return num
	End Function

	Friend Shared Sub SendCueGo(ByVal cuehandle As Integer, ByVal listName As String)
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim cmd As String
		If conn.IsOpen Then

			' cue list Go 
			cmd = "HC.CueListGo('" + listName + "');"

			conn.WriteString(cmd)
		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If
	End Sub

	''' <summary>
	''' Makes two lookups before sending: the cue's number within the list, then the list's name.
	''' Both happen before the IsOpen check. The number is then inserted unquoted, e.g.
	''' HC.CueListGotoAndHalt('Main',4);.
	''' </summary>
	Friend Shared Sub SendCueGoTo(ByVal cuelistHandle As Integer, ByVal cueHandle As Integer, ByVal run As Boolean)
		Dim list As ArrayList
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim res As Hashtable
		Dim views As ArrayList = New ArrayList()

		Dim num As String
		views.Add(PROP_NUMBER)
		res = TelnetGet(CAT_CUE, cuelistHandle.ToString(), cueHandle.ToString(), views)
		list = CType(res.Item(PROP_NUMBER), ArrayList)
		num = CStr(list(0))

		Dim listName As String
		' The same views list is cleared and reused, so the second query asks for the name alone
		' and gets a single column.
		views.Clear()
		views.Add(PROP_NAME)
		res = TelnetGet(CAT_CUELIST, Nothing, cuelistHandle.ToString(), views)
		list = CType(res.Item(PROP_NAME), ArrayList)
		listName = CStr(list(0))

		If conn.IsOpen Then
			Dim txt As String

			If run Then
				txt = "HC.CueListGotoAndExecuteFollows('" + listName + "'," + num + ");"
			Else
				' cue goto and halt 
				txt = "HC.CueListGotoAndHalt('" + listName + "'," + num + ");"
			End If

			conn.WriteString(txt)
		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If

	End Sub

	Friend Shared Sub SendCueHaltBack(ByVal cue As Integer, ByVal listName As String)
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		Dim cmd As String
		If conn.IsOpen Then

			' cue list halt back 
			cmd = "HC.CueListHaltBack('" + listName + "');"

			conn.WriteString(cmd)
		Else
			If EnableDebug Then
				System.Console.WriteLine("Connection Not open!")
			End If
		End If
	End Sub

	''' <summary>
	''' Resolves the list name from the handle before checking the connection. When the connection
	''' is closed it returns without a debug message, unlike the other send methods.
	''' </summary>
	Friend Shared Sub SendCueRelease(ByVal cueListHandle As Integer)
		Dim list As ArrayList
		Dim conn As TelnetConnection
		Dim cmd, listName As String
		Dim res As Hashtable
		
		Dim views As ArrayList = New ArrayList()
		views.Add(PROP_NAME)
		res = TelnetGet(CAT_CUELIST, Nothing, cueListHandle.ToString(), views)

		list = CType(res.Item(PROP_NAME), ArrayList)
		listName = CStr(list(0))
		conn = TelnetConnection.GetInstance(HOSTNAME)

		If conn.IsOpen Then
			' cue list release 
			cmd = "HC.CueListRelease('" + listName + "');"
			conn.WriteString(cmd)
		End If

	End Sub

	''' <summary>
	''' Parent True queries every cue under list pb, and False queries every cue list. Entries other
	''' than the two renamed ones pass to TelnetGet as written, and the result keys keep that exact
	''' spelling. The conversion below therefore needs the caller to ask for "Number" with that
	''' casing.
	''' </summary>
	Friend Shared Function QueryPlayback(ByVal pb As Integer, ByVal props As ArrayList, ByVal Parent As Boolean) As Hashtable
		Dim i As Integer
		Dim res As Hashtable
		Dim views As ArrayList = New ArrayList()

		'translate views
		For i = 0 To props.Count - 1
			If props.Item(i) = "CurrentCueString" Then
				views.Add(PROP_CURRENTCUE)
			ElseIf props.Item(i) = "NextCueString" Then
				views.Add(PROP_NEXTCUE)
			Else
				views.Add(props.Item(i))
			End If
		Next

		'get info
		If Parent Then
			res = TelnetGet(CAT_CUE, pb.ToString(), "'*'", views)
		Else
			res = TelnetGet(CAT_CUELIST, Nothing, "'*'", views)
		End If

		're-translate views
		If Not res Is Nothing Then
			' Each rename adds the caller-facing key and then drops the engine key, leaving one
			' entry per column.
			If Not res.Item(PROP_NEXTCUE) Is Nothing Then
				res.Add("NextCueString", res.Item(PROP_NEXTCUE))
				res.Remove(PROP_NEXTCUE)
			End If
			If Not res.Item(PROP_CURRENTCUE) Is Nothing Then
				res.Add("CurrentCueString", res.Item(PROP_CURRENTCUE))
				res.Remove(PROP_CURRENTCUE)
			End If

			'convert cue numbers into cue handles
			If Parent Then
				If Not res.Item("Number") Is Nothing Then
					views = CType(res.Item("Number"), ArrayList)
					Dim num As Double
					For i = 0 To views.Count - 1
						If Not views(i) Is Nothing Then
							' Double.Parse uses the current culture. The scaled value goes back as
							' a string at the same index, so the list keeps its order and length.
							' Empty cells stay Nothing.
							num = Double.Parse(CStr(views.Item(i)))
							views.RemoveAt(i)
							num = num * ITEM_NUMBER_SCALE
							views.Insert(i, num.ToString())
						Else
							views.RemoveAt(i)
							views.Insert(i, Nothing)
						End If
					Next
				End If
			End If
		End If

		QueryPlayback = res

	End Function

	''' <summary>
	''' The caller's props list is changed in place: "Value" is swapped for the intensity property,
	''' which is appended at the end. The handle argument is not sent.
	''' </summary>
	Friend Shared Function QueryChannel(ByVal handle As Integer, ByVal rangeStart As Integer, ByVal rangeEnd As Integer, ByVal props As ArrayList) As Hashtable
		Dim r As Hashtable
		If props.Contains("Value") Then
			props.Add(PROP_INTENSITY)
			props.Remove("Value")
		End If

		Dim txt As String

		' The list starts one below rangeStart and includes rangeEnd. rangeStart=1 and rangeEnd=4
		' send "0,1,2,3,4", 5 and 5 send "4,5", and 5 and 4 send "4".
		Dim i As Integer = rangeStart - 1
		Dim step_val As Integer

		If rangeStart <= rangeEnd Then
			step_val = 1
		Else
			step_val = -1
		End If
		txt = i.ToString()
		While i <> rangeEnd
			i = i + step_val
			txt = txt + "," + i.ToString()
		End While

		r = TelnetGet(CAT_FIXTURE, Nothing, "'" + txt + "'", props)
		If Not r Is Nothing Then
			' "Value" is added even when props had no "Value". In that case it maps to Nothing
			' because the intensity key is absent.
			r.Add("Value", r(PROP_INTENSITY))
			r.Remove(PROP_INTENSITY)
		End If

		QueryChannel = r

	End Function

	Friend Shared Function QueryOutput(ByVal handle As Integer, ByVal rangeStart As Integer, ByVal rangeEnd As Integer, ByVal props As ArrayList) As Hashtable
		' Only the low 24 bits are kept, so &H1000005 becomes 5 before the range is built.
		rangeStart = rangeStart And &HFFFFFF
		rangeEnd = rangeEnd And &HFFFFFF

		' Unlike QueryChannel, this list starts at rangeStart itself. 3 to 6 sends "3,4,5,6", and 3
		' to 3 sends "3".
		Dim i As Integer = rangeStart
		Dim step_val As Integer
		Dim txt As String
		Dim outputRes As ArrayList
		Dim res As Hashtable

		' Equal endpoints pick step -1, but the loop never runs because i already equals rangeEnd.
		If rangeStart < rangeEnd Then
			step_val = 1
		Else
			step_val = -1
		End If
		txt = i.ToString()
		While i <> rangeEnd
			i = i + step_val
			txt = txt + "," + i.ToString()
		End While

		res = TelnetGet(CAT_OUTPUT, Nothing, "'" + txt + "'", props)

		If res IsNot Nothing Then
			' Only found when the caller asked for "Value" with that exact spelling. Each string
			' is replaced in place by its Int32 value.
			outputRes = CType(res("Value"), ArrayList)
			If Not outputRes Is Nothing Then
				Dim outVal As String
				For i = 0 To outputRes.Count - 1
					outVal = CStr(outputRes.Item(i))
					' Remove deletes the first element equal to the string. Earlier slots already
					' hold Integers, which never equal a String, so this removes the item at i,
					' and Insert puts the parsed number back there.
					outputRes.Remove(outVal)
					outputRes.Insert(i, Int32.Parse(outVal))

				Next
			End If
		End If

		QueryOutput = res

	End Function


	''' <summary>
	''' Sends the category and the version property with no item argument. On success the raw
	''' version column is replaced by three keys. "4.2.17" gives EngineMajor "4", EngineMinor "2"
	''' and EngineBuild "17". Any other token count, or a missing column, gives "X" for all three.
	''' It returns Nothing when the query fails.
	''' </summary>
	Friend Shared Function QuerySystem() As Hashtable
		Dim props As ArrayList = New ArrayList()

		Dim res As Hashtable

		props.Add(PROP_VERSION)

		'get info
		res = TelnetGet(CAT_SYS, Nothing, Nothing, props)

		If Not res Is Nothing Then

			Dim aRes As ArrayList = CType(res.Item(PROP_VERSION), ArrayList)
			Dim versionString As String
			If Not aRes Is Nothing Then
				versionString = CStr(aRes.Item(0))

				Dim st As StringTok = New StringTok(versionString, "."c)

				If st.TokenCount() = 3 Then
					res.Clear()
					res.Add("EngineMajor", st.GetToken(0))
					res.Add("EngineMinor", st.GetToken(1))
					res.Add("EngineBuild", st.GetToken(2))
				Else
					res.Clear()
					res.Add("EngineMajor", "X")
					res.Add("EngineMinor", "X")
					res.Add("EngineBuild", "X")
				End If

			Else
				res.Clear()
				res.Add("EngineMajor", "X")
				res.Add("EngineMinor", "X")
				res.Add("EngineBuild", "X")
			End If
		End If


		Return res

	End Function

	''' <summary>
	''' Looks up the page name from parentHandle and the look number from handle. Both are quoted in
	''' the command, while the level is not. Page "P1", number "3" and level 80 send
	''' HC.LookFade('P1','3',80);.
	''' </summary>
	Friend Shared Sub SendSubLevel(ByVal handle As Integer, ByVal parentHandle As Integer, ByVal level As Integer)
		Dim conn As TelnetConnection
		conn = TelnetConnection.GetInstance(HOSTNAME)

		Dim txt As String
		Dim res As Hashtable
		Dim pres As Hashtable
		Dim look As ArrayList

		Dim views As ArrayList = New ArrayList()
		views.Add(PROP_NAME)
		pres = TelnetGet(CAT_LOOKPAGE, Nothing, parentHandle.ToString(), views)
		' The name property stays in views, so the second query asks for name and number and gets
		' two columns.
		views.Add(PROP_NUMBER)
		res = TelnetGet(CAT_LOOK, parentHandle.ToString(), handle.ToString(), views)

		'fade level
		If conn.IsOpen AndAlso (Not pres Is Nothing) AndAlso (Not res Is Nothing) Then
			look = CType(pres.Item(PROP_NAME), ArrayList)
			If look IsNot Nothing Then

				If look.Count > 0 Then
					txt = "HC.LookFade('" + CStr(look.Item(0))
					' look is reused to hold the number column from the second query.
					look = CType(res.Item(PROP_NUMBER), ArrayList)
					txt = txt + "','" + CStr(look.Item(0))
					txt = txt + "'," + level.ToString() + ");"

					conn.WriteString(txt)
				End If
			End If
		End If
	End Sub

	Friend Shared Function QuerySubmasters(ByVal pb As Integer, ByVal props As ArrayList, ByVal Parent As Boolean) As Hashtable
		Dim res As Hashtable
		If Not Parent Then
			Dim Index As String

			'parent  = submaster page
			'child = submaster

			If pb = ALL_LOOK_PAGES Then
				Index = "'*'"
			Else
				Index = pb.ToString()
			End If
			res = TelnetGet(CAT_LOOKPAGE, Nothing, Index, props)

		Else
			'parent = submaster
			'child = sub levels (parent is a handle)
			res = TelnetGet(CAT_LOOK, pb.ToString(), "'*'", props)

			'handles from indexes
			If Not res Is Nothing Then
				Dim lst As ArrayList = CType(res.Item("Number"), ArrayList)
				If Not lst Is Nothing Then
					Dim s As String
					For i As Integer = 0 To lst.Count - 1
						s = CStr(lst.Item(i))

						lst.RemoveAt(i)
						' The text must parse as an Int32. The product with ITEM_NUMBER_SCALE is
						' stored back as a string at the same index.
						lst.Insert(i, (Int32.Parse(s) * ITEM_NUMBER_SCALE).ToString())
					Next
				End If
			End If
		End If
		Return res
	End Function

	''' <summary>
	''' The handle argument is not sent. The page is quoted, while index and value are not, so page
	''' "V", index 2 and value 1 send HC.VariableSet( 'V', 2 , 1).
	''' </summary>
	Friend Shared Sub SendFkey(ByVal handle As Integer, ByVal index As Integer, ByVal page As String, ByVal value As Integer)
		Dim txt As String
		Dim conn As TelnetConnection

		txt = "HC.VariableSet( '" + page + "', " + index.ToString() + " , " + value.ToString() + ")"

		conn = TelnetConnection.GetInstance(HOSTNAME)
		If conn.IsOpen Then

			conn.WriteString(txt)
			' One reply is read and discarded right after the write, which no other send method
			' does.
			conn.ReadString()
		End If

	End Sub

	Friend Shared Sub SendFkeyPage(ByVal page As Integer)
	End Sub

	''' <summary>
	''' Parent True lists every variable under page pb, and False lists every variable page.
	''' "VariableType" and "CurrentValue" are renamed to the engine names and back again; other
	''' names keep the caller's spelling as result keys.
	''' </summary>
	Friend Shared Function QueryVariable(ByVal pb As Integer, ByVal props As ArrayList, ByVal Parent As Boolean) As Hashtable
		Dim i As Integer
		Dim res As Hashtable

		Dim views As ArrayList = New ArrayList()

		'translate views
		For i = 0 To props.Count - 1
			If props.Item(i) = "VariableType" Then
				views.Add(PROP_TYPE)
			ElseIf props.Item(i) = "CurrentValue" Then
				views.Add(PROP_VALUE)
			Else
				views.Add(props.Item(i))
			End If
		Next

		If Parent Then
			res = TelnetGet(CAT_VAR, pb.ToString(), "'*'", views)
		Else
			res = TelnetGet(CAT_VARPAGE, Nothing, "'*'", views)
		End If

		'get info
		If Not res Is Nothing Then

			If Not res.Item(PROP_VALUE) Is Nothing Then
				res.Add("CurrentValue", res.Item(PROP_VALUE))
				res.Remove(PROP_VALUE)
			End If
			If Not res.Item(PROP_TYPE) Is Nothing Then
				res.Add("VariableType", res.Item(PROP_TYPE))
				res.Remove(PROP_TYPE)
			End If

		End If
		QueryVariable = res
	End Function

	''' <summary>
	''' Tokens are dealt round-robin into cols columns, which treats the reply as rows of cols
	''' values. Tokens a,b,c,d with cols 2 give columns [a,c] and [b,d]. Empty tokens are stored as
	''' Nothing so the rows stay aligned.
	''' </summary>
	Private Shared Function ParseListResult(ByVal res As String, ByVal cols As Integer) As ArrayList
		Dim tokenizer As StringTok = New StringTok(res, CChar(vbTab))
		Dim i As Integer = 0
		Dim parseRes As ArrayList = New ArrayList()
		' Every column list is created up front, so a property with no values still yields an
		' empty list rather than a missing one.
		While parseRes.Count <> cols
			parseRes.Add(New ArrayList())
		End While
		While tokenizer.HasMoreTokens()
			Dim lst As ArrayList = CType(parseRes.Item(i), ArrayList)
			Dim token As String = tokenizer.NextToken()
			If token = "" Then
				lst.Add(Nothing)
			Else
				lst.Add(token)
			End If

			i += 1
			i = i Mod cols
		End While
		Return parseRes

	End Function

	Private Shared Function TelnetGet(ByVal category As String, ByVal parent As String, ByVal item As String, ByVal props As ArrayList) As Hashtable
		' Sends print("<category>>");print(HC.GetProperty(<category>[,<parent>][,<item>],<props>...));print("<")
		' and reads back one reply of tab separated values between "<category>>" and "<".

		Dim res As Hashtable = New Hashtable
		Dim conn As TelnetConnection = TelnetConnection.GetInstance(HOSTNAME)
		If conn.IsOpen = True Then
			Dim cmds As StringBuilder = New StringBuilder
			cmds.Append("print( """ + category + ">"");print(HC.GetProperty(")
			cmds.Append(category)
			If Not parent Is Nothing Then
				cmds.Append(",")
				cmds.Append(parent)
			End If
			If Not item Is Nothing Then
				cmds.Append(",")
				cmds.Append(item)
			End If
			For i As Integer = 0 To props.Count - 1
				cmds.Append(",")
				' Each property is quoted and lower-cased by EscapeProp, while the category,
				' parent and item are inserted as given.
				cmds.Append(EscapeProp(CStr(props.Item(i))))
			Next
			cmds.Append("));print(""<"");")
			conn.WriteString(cmds.ToString())
			Dim text As String = conn.ReadString()
			If text IsNot Nothing Then
				If text.StartsWith(category + ">") AndAlso text.EndsWith("<") Then
					' Drops the category and ">"; for "'cue'>" that is 1 + 5 = 6 characters.
					text = text.Substring(1 + category.Length)
					' Drops the closing "<" marker, leaving only the tab-separated values.
					text = text.Remove(text.Length - 1, 1)
					Dim parseRes As ArrayList = ParseListResult(text, props.Count)
					For i As Integer = 0 To props.Count - 1
						res.Add(props.Item(i), parseRes.Item(i))
					Next
				Else
					res = Nothing
				End If
			Else
				res = Nothing
			End If
		Else
			res = Nothing
		End If
		Return res
	End Function

	''' <summary>
	''' An unquoted name is quoted and lower-cased, so "Number" becomes 'number'. A name that
	''' already starts with a quote is only lower-cased.
	''' </summary>
	Private Shared Function EscapeProp(ByVal prop As String) As String
		If prop.StartsWith("'") = False Then
			Return "'" + prop.ToLower() + "'"
		Else
			Return prop.ToLower()
		End If
	End Function

	Public Sub New()

	End Sub
End Class
