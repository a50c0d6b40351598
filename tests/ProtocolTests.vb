Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>The rules of TelnetFunctions that the main window and the panel rest on.</summary>
Public Class ProtocolTests
    Inherits Harness

    ''' <summary>A console that answers every query with the same text, for the framing rules.</summary>
    Private Shared Function AnswerEveryQueryWith(ByVal reply As String) As TcpListener
        Dim listener As New TcpListener(IPAddress.Parse("127.0.0.3"), Server.Port)
        listener.Start()
        Dim t As New Thread(Sub()
                                Try
                                    ' Accepts a single client, then answers each line containing
                                    ' GetProperty with the fixed reply; reply.Length works as the
                                    ' byte count because the text is ASCII.
                                    Dim client As TcpClient = listener.AcceptTcpClient()
                                    Dim reader As New IO.StreamReader(client.GetStream())
                                    Dim line As String = reader.ReadLine()
                                    While line IsNot Nothing
                                        If line.Contains("GetProperty") Then client.GetStream().Write(Encoding.ASCII.GetBytes(reply), 0, reply.Length)
                                        line = reader.ReadLine()
                                    End While
                                Catch ex As Exception
                                End Try
                            End Sub)
        ' A background thread does not keep the test process alive if it is still blocked.
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    <Fact>
    Public Sub TelnetGet_TakesOnlyAFramedReply_AndReadsAnEmptyFieldAsNothing()
        Dim fake As TcpListener = AnswerEveryQueryWith("'system'>3.2.145")
        Try
            HOSTNAME = "127.0.0.3"
            WaitOpen()
            ' The reply lacks the framing TelnetGet looks for, so the query gives Nothing instead
            ' of a version.
            Assert.Null(QuerySystem())
        Finally
            fake.Stop()
        End Try

        TelnetConnection.CloseInstance()
        HOSTNAME = "127.0.0.1"
        WaitOpen()
        Fixture(2)("intensity") = ""
        Dim r As Hashtable = QueryChannel(0, 1, 2, New ArrayList From {"Value", "Handle"})
        ' Fixtures 1 to 2 give three entries, one more than the count, and the emptied intensity
        ' comes back as Nothing.
        Assert.Equal(New Object() {"0", Nothing, "0"}, r("Value").ToArray())
        Assert.Equal("32770", r("Handle")(1))
    End Sub

    <Fact>
    Public Sub QueryChannel_AsksFromOneBelowTheStart_EitherWay_AndTakesValueForIntensity()
        WaitOpen()
        Fixture(2)("intensity") = "20"
        Dim props As New ArrayList From {"Value", "Handle"}
        ' A range of 1 to 4 yields five handles, one more than the count.
        Dim r As Hashtable = QueryChannel(0, 1, 4, props)
        Assert.Equal(New Object() {"32769", "32770", "32771", "32773", "32774"}, r("Handle").ToArray())
        Assert.Equal("20", r("Value")(1))
        ' QueryChannel removes "Value" from the caller's list, so a list that is reused would no
        ' longer ask for it.
        Assert.DoesNotContain("Value", props.ToArray())

        r = QueryChannel(0, 4, 1, New ArrayList From {"Handle"})
        ' A reversed range returns handles in descending order.
        Assert.Equal(New Object() {"32773", "32771", "32770"}, r("Handle").ToArray())

        ' A one-fixture range, and a start one above the end.
        r = QueryChannel(0, 5, 5, New ArrayList From {"Handle"})
        Assert.Equal(New Object() {"32774", "32775"}, r("Handle").ToArray())
        r = QueryChannel(0, 5, 4, New ArrayList From {"Handle"})
        ' A start of 5 with an end of 5 gives two handles, while 5 down to 4 gives one.
        Assert.Equal(New Object() {"32774"}, r("Handle").ToArray())
    End Sub

    <Fact>
    Public Sub QueryOutput_KeepsTheLow24BitsOfEachBound_AndReadsIntegers()
        WaitOpen()
        Console.Show.Captured(4) = 50
        ' Only the low 24 bits count, so &H9000003 becomes 3 and &H9000006 becomes 6; outputs 3 to
        ' 6 give four integers, with output 4 at 50.
        Dim r As Hashtable = QueryOutput(0, &H9000003, &H9000006, New ArrayList From {"Value"})
        Assert.Equal(New Object() {0, 50, 0, 0}, r("Value").ToArray())
        r = QueryOutput(0, 4, 4, New ArrayList From {"Value"})
        Assert.Equal(New Object() {50}, r("Value").ToArray())
    End Sub

    <Fact>
    Public Sub QuerySystem_SplitsAThreePartVersion_ElseX()
        WaitOpen()
        Dim r As Hashtable = QuerySystem()
        Assert.Equal({"3", "2", "145"}, {r("EngineMajor"), r("EngineMinor"), r("EngineBuild")})
        ' A version with only two parts gives "X" for all three fields.
        Console.Show.EngineVersion = "3.2"
        r = QuerySystem()
        Assert.Equal({"X", "X", "X"}, {r("EngineMajor"), r("EngineMinor"), r("EngineBuild")})
    End Sub

    <Fact>
    Public Sub CueAndLookNumbers_AreScaledBy1000()
        WaitOpen()
        Dim cues As Hashtable = QueryPlayback(CInt(Console.Show.CueLists(0)("handle")), New ArrayList From {"Number"}, True)
        ' Numbers come back as text scaled by 1000, so cue 2.5 becomes "2500".
        Assert.Equal(New Object() {"1000", "2000", "2500", "3000"}, cues("Number").ToArray())
        Dim looks As Hashtable = QuerySubmasters(CInt(Console.Show.LookPages(0)("handle")), New ArrayList From {"Number"}, True)
        Assert.Equal(New Object() {"1000", "2000", "3000"}, looks("Number").ToArray())
    End Sub

    <Fact>
    Public Sub CallsThatCheckIsOpen_SendNothingWhileNoConsoleAnswers()
        HOSTNAME = "127.0.0.9"
        Assert.False(TelnetConnection.GetInstance(HOSTNAME).IsOpen())
        SendChanSel("1")
        SendLevel("50")
        SendChanRelease()
        SendFlash(1, "Output")
        Assert.Null(QuerySystem())
        ' Each call checks IsOpen first, so the sends do nothing and the queries give Nothing.
        Assert.Null(SendActiveFixtureRequest())
    End Sub
End Class
