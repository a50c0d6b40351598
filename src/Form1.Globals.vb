Imports Microsoft.WindowsCE.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Global Variables "

    Dim mychangrid As New clsChannelGrid
    Dim LookListHandles As New ArrayList
    Dim bolScrollLock As Boolean = True

    Dim iLastChan As Integer = 0
    Dim iDispChan As Integer = -1
    Dim iSubStart As Integer = 0

    Dim bolTabChange As Boolean = True
    Dim strLevelFormat As String = "Value"
    ''' <summary>
    ''' CHANNEL_MASK has only the top bit set, so as an Integer it holds Integer.MinValue.
    ''' </summary>
    Dim iMaskHandle As Integer = CHANNEL_MASK
    ''' <summary>
    ''' Also negative as an Integer, because the top bit is set.
    ''' </summary>
    Dim iTypeHandle As Integer = CHANNEL_RANGE

    ''' <summary>
    ''' The bound 6 is the upper index, not the count, so this holds seven slots, 0 to 6.
    ''' </summary>
    Dim iSubLevels(6) As Integer

    Dim strChannelText As String = nameForChannels
    Dim strCurrentLookPage As String = ""
    Dim strCurrentCueList As String = ""
    Dim strPlaybackCue As String = ""


#End Region
#Region " Global Objects "

    ''' <summary>
    ''' The bound is the upper index, so there are 13 slots for the twelve Fkey fields.
    ''' </summary>
    Public FkeyArray(12) As FKey
    ''' <summary>
    ''' Seven slots, 0 to 6.
    ''' </summary>
    Public SubTxtArray(6) As Label

    Dim pot1 As New MyPot
    Dim pot2 As New MyPot
    Dim pot3 As New MyPot
    Dim pot4 As New MyPot
    Dim pot5 As New MyPot
    Dim pot6 As New MyPot
    ''' <summary>
    ''' Six slots, 0 to 5, one for each of pot1 to pot6.
    ''' </summary>
    Dim potarray(5) As MyPot

    Dim Fkey1 As New FKey
    Dim Fkey2 As New FKey
    Dim Fkey3 As New FKey
    Dim Fkey4 As New FKey
    Dim Fkey5 As New FKey
    Dim Fkey6 As New FKey
    Dim Fkey7 As New FKey
    Dim Fkey8 As New FKey
    Dim Fkey9 As New FKey
    Dim Fkey10 As New FKey
    Dim Fkey11 As New FKey
    Dim Fkey12 As New FKey


    Dim bntCueRelease As New MyButton
    Dim bntCueBack As New MyButton
    Dim bntCueGotoR As New MyButton
    Dim bntCueGoToH As New MyButton
    Dim bntCueGo As New MyButton

    Dim ChanButton1 As New MyButton
    Dim ChanButton2 As New MyButton
    Dim ChanButton3 As New MyButton
    Dim ChanButton4 As New MyButton
    Dim ChanButton5 As New MyButton
    Dim ChanButton6 As New MyButton
    Dim ChanButton7 As New MyButton
    Dim ChanButton8 As New MyButton
    Dim ChanButton9 As New MyButton
    Dim ChanButton10 As New MyButton
    Dim ChanButton11 As New MyButton
    Dim ChanButton12 As New MyButton
    Dim ChanButton13 As New MyButton
    Dim ChanButton14 As New MyButton
    Dim ChanButton15 As New MyButton
    Dim ChanButton16 As New MyButton
    Dim ChanButton17 As New MyButton
    Dim ChanButton18 As New MyButton
    Dim ChanButton19 As New MyButton
    Dim ChanButton20 As New MyButton
    Dim ChanButton21 As New MyButton
    Dim ChanButton22 As New MyButton
    Dim ChanButton23 As New MyButton
    Dim ChanButton24 As New MyButton
    Dim ChanButton25 As New MyButton
    ''' <summary>
    ''' Twenty-five slots, 0 to 24, one for each of ChanButton1 to ChanButton25.
    ''' </summary>
    Dim ChanButtons(24) As MyButton

    ''' <summary>
    ''' Twelve slots, 0 to 11.
    ''' </summary>
    Dim ChkButtons(11) As MyButton

#End Region

#Region " Dispose "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#End Region
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' These Intialize calls follow InitializeComponent, so the designer's controls already
        ' exist when the calls run.
        IntializeFkeys()
        IntializeSubArrays()
        IntializeCueButtons()
        IntializeChanButtons()
        IniializeGridContol()
        IntializeChKButtons()

        ' Each call below moves its page to index 1 and pushes the pages moved before it one place
        ' later. The last call ends up first, so the final order after index 0 (Chan, never moved)
        ' is Grid, Cue, Sub, Fkey, Check, Setup, the order timeRequest_Tick's constants name. To
        ' add or reorder tabs, insert the call in reverse of the wanted order.
        tabSelect.Controls.SetChildIndex(tabPageSetup, 1)
        tabSelect.Controls.SetChildIndex(TabPageCheck, 1)
        tabSelect.Controls.SetChildIndex(tabPageFkey, 1)
        tabSelect.Controls.SetChildIndex(tabPageSub, 1)
        tabSelect.Controls.SetChildIndex(tabPageCue, 1)
        tabSelect.Controls.SetChildIndex(taPageGrid, 1)
    End Sub

#End Region
End Class
