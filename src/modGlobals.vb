' Holds connection settings, item handles and scaling constants shared across the program, plus
' two enums. LooksPanel uses ITEM_NUMBER_SCALE to recover whole submaster numbers from replies. It
' uses ALL_LOOK_PAGES as the handle for querying every look page and LookTypeEnum to pick fader
' handle colors.
Imports Microsoft.VisualBasic



Module modGlobals

  Friend URL As String = "http://192.168.2.89:443"

  Friend HOSTNAME As String = "localhost"

  Friend TCPstate As Byte

  Public Enum LookTypeEnum
    LookTypeUnused = 0
    LookTypeAdditive = 1
    LookTypeInhibitive = 2
  End Enum

  Friend Const ConsoleName As String = "Palette"

  'TCP/IP constants
  Friend Const HORIZON_PORT_NUMBER As String = "443"

  Friend Const NULL_HANDLE As Integer = 0

  Friend Const HANDLE_SELECTED_CHANNELS As Integer = &H800FFFFF

  Friend Const XMLRPC_RESULT_INDEX As Integer = -1
  Friend Const XMLRPC_PARAM_INDEX As Integer = -2

  ''' <summary>
  ''' Item numbers arrive multiplied by this, so 7000 is item 7. Integer division recovers the whole
  ''' part.
  ''' </summary>
  Friend Const ITEM_NUMBER_SCALE As Integer = 1000
  Friend Const TIME_MS_SCALE As Integer = 1000

  Friend Const CHANNEL_RANGE As Integer = &H800FFFFE
  Friend Const CHANNEL_RANGE_OFFSET As Integer = &H800FFFFD
  Friend Const DMX_OUTPUT_RANGE As Integer = &H1C0FFFFE
  Friend Const CHANNEL_MASK As Integer = &H80000000
  Friend Const OUTPUT_MASK As Integer = &H1C000000


  Friend Const CUE_FADE_TIME As Integer = -1
  Friend Const ASSERT_CUE_LIST_TIME As Integer = -2
  Friend Const STEP_FADE_TIME As Integer = -3

  Friend Const ALL_CUE_LISTS_HANDLE As Integer = &H8000000
  Friend Const ALL_LOOK_PAGES As Integer = &H9000000
  Friend Const ALL_MACRO_PAGES As Integer = &H11000000
  Friend Const ALL_VARIABLE_PAGES_HANDLE As Integer = &HCFFFFFF

  Friend Const KeyMsgHandleKeyDown As Integer = &H400000
  Friend Const KeyMsgHandleKeyUp As Integer = &H800000

  Friend Const KeyID_MacroKey01 As Integer = &H1412004F
  Friend Const SELECTED_MACRO_PAGE_HANDLE As Integer = &H100202D




  ''' <summary>
  ''' Separate from MyButton.state, which is nested inside that class.
  ''' </summary>
  Friend Enum state As Byte
    Offline
    Connecting
    Online
    InSession
    NotAuthorized
  End Enum

End Module
