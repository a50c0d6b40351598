Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the console stand-in once on 127.0.0.1, and before each test gives it a fresh sample
''' show, empties the registry key and drops the shared connection.
''' </summary>
Public MustInherit Class Harness
    Implements IDisposable

    Protected Shared ReadOnly Console As Server = StartConsole("127.0.0.1")
    Protected Const RegKey As String = "SOFTWARE\Fenlanex\\Console Remote\\1.0.0.0"

    Protected Shared Function StartConsole(ByVal address As String) As Server
        Dim s As New Server(LoadShow(), address)
        s.Start()
        Return s
    End Function

    Protected Shared Function LoadShow() As Show
        Return Show.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample.show"))
    End Function

    Protected Sub New()
        Console.Show = LoadShow()
        Console.Received.Clear()
        Registry.CurrentUser.DeleteSubKeyTree(RegKey, False)
        TelnetConnection.CloseInstance()
        HOSTNAME = "127.0.0.1"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Finish()
        TelnetConnection.CloseInstance()
    End Sub

    Protected Overridable Sub Finish()
    End Sub

    ''' <summary>Stores values in the program's registry key, as name, value, name, value...</summary>
    Protected Shared Sub Store(ByVal ParamArray nameValues() As String)
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegKey)
        For i As Integer = 0 To nameValues.Length - 1 Step 2
            key.SetValue(nameValues(i), nameValues(i + 1))
        Next
    End Sub

    ''' <summary>Waits until the shared connection to HOSTNAME is open.</summary>
    Protected Shared Sub WaitOpen()
        Dim until As Date = Date.Now.AddSeconds(10)
        While Not TelnetConnection.GetInstance(HOSTNAME).IsOpen()
            Assert.True(Date.Now < until, "no connection to " & HOSTNAME)
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Reads a field of any access level.</summary>
    Protected Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        Return FindField(o.GetType(), name).GetValue(o)
    End Function

    Protected Shared Sub SetField(ByVal o As Object, ByVal name As String, ByVal value As Object)
        FindField(o.GetType(), name).SetValue(o, value)
    End Sub

    Private Shared Function FindField(ByVal t As Type, ByVal name As String) As FieldInfo
        ' A WithEvents field keeps its control in a backing field named with a leading "_".
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim f As FieldInfo = If(t.GetField(name, flags), t.GetField("_" & name, flags))
        If f Is Nothing Then Return FindField(t.BaseType, name)
        Return f
    End Function

    ''' <summary>Calls a method of any access level.</summary>
    Protected Shared Function CallOn(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, args)
    End Function

    ''' <summary>Presses and releases a control as the mouse does: down, click, up.</summary>
    Protected Shared Sub Press(ByVal c As Control)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {e})
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    ''' <summary>Presses, one after another, the keys of a keypad whose captions are given.</summary>
    Protected Shared Sub Keys(ByVal pad As Control, ByVal ParamArray captions() As String)
        For Each caption As String In captions
            Dim key As Control = Nothing
            For Each c As Control In pad.Controls
                If TypeOf c Is MyButton AndAlso c.Text = caption Then key = c
            Next
            Assert.True(key IsNot Nothing, "no key " & caption)
            Press(key)
        Next
    End Sub

    Protected Shared Function Fixture(ByVal number As Integer) As ShowItem
        Return Console.Show.Fixtures.Find(Function(f) f("number") = number.ToString())
    End Function

    Protected Shared Function Received(Optional ByVal s As Server = Nothing) As String
        s = If(s, Console)
        SyncLock s.Show
            Return String.Join(vbLf, s.Received.ToArray())
        End SyncLock
    End Function

    ''' <summary>Waits until a stand-in has applied a command line that contains text.</summary>
    Protected Shared Sub WaitReceived(ByVal text As String, Optional ByVal s As Server = Nothing)
        WaitUntil(Function() Received(s).Contains(text), "the console did not receive " & text, s)
    End Sub

    ''' <summary>Waits until the last command line the stand-in applied is line.</summary>
    Protected Shared Sub WaitLast(ByVal line As String)
        WaitUntil(Function() Received().EndsWith(line), "the console's last command is not " & line, Nothing)
    End Sub

    Private Shared Sub WaitUntil(ByVal done As Func(Of Boolean), ByVal failure As String, ByVal s As Server)
        Dim until As Date = Date.Now.AddSeconds(5)
        While Not done()
            Assert.True(Date.Now < until, failure & " but: " & Received(s))
            Thread.Sleep(10)
        End While
    End Sub
End Class
