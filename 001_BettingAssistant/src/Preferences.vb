Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Auto marshals the string as Unicode on NT-based Windows, so paths with non-ANSI characters
    ''' reach PlaySoundW intact. PlaySound returns nonzero on success and zero when the file cannot
    ''' be found or played. Without SND_ASYNC in dwFlags, the call returns only after the sound has
    ''' finished. Passing Nothing as the name stops any waveform sound already playing.
    ''' </summary>
    Private Declare Auto Function PlaySound Lib "winmm.dll" _
                            (ByVal lpszSoundName As String,
                             ByVal hModule As Int32, ByVal dwFlags As Int32) As Int32


    ''' <summary>
    ''' Not declared WithEvents, so no Handles clause in this class can attach to events raised
    ''' through this field.
    ''' </summary>
    Public tb As betfairTabPage


    ''' <summary>
    ''' true if the proxy server is changed (so it knows to reload the web pages)
    ''' </summary>
    ''' <remarks></remarks>
    Public proxyServerChanged As Boolean

    ''' <summary>
    ''' flag set when the stream prices option has been changed - needed to end existing price streaming
    ''' </summary>
    Public streamPricesChanged As Boolean
    ''' <summary>
    ''' flag set when the stream orders option has been changed - needed to end existing order streams
    ''' </summary>
    Public streamOrdersChanged As Boolean
    ''' <summary>
    ''' Remember the intial values of stream prices and orders settings (before the user can change them)
    ''' </summary>
    Dim streamPricesInitial As Boolean
    ''' <summary>
    ''' Holds the order-streaming option as it stood before editing, as streamPricesInitial does for
    ''' prices. Comparing against this starting value means turning the box off and back on again
    ''' ends up equal to it, so it counts as no change.
    ''' </summary>
    Dim streamOrdersInitial As Boolean
    ''' <summary>
    ''' Starting value of the virtual-prices option, kept for the same comparison as the streaming
    ''' flags.
    ''' </summary>
    Dim showVirtualPricesInitial As Boolean
    ''' <summary>
    ''' Starting conflation setting, compared with StreamConflationMs. That control's Value is a
    ''' Decimal, so any comparison with this Integer converts between the two types.
    ''' </summary>
    Dim streamConflateMsInitial As Integer
    Friend WithEvents SelecToolTipFontButton As Button
    Friend WithEvents Label62 As Label
    Friend WithEvents IgnoreMinPayoutCB As CheckBox
    Friend WithEvents NoRollUpCB As CheckBox
    Friend WithEvents DisplayRaceStatusCB As CheckBox
    Friend WithEvents RecordCurrentOrdersCB As CheckBox
    Friend WithEvents AutoCheckStartTimesCB As CheckBox
    Friend WithEvents SSortsLaddersCB As CheckBox
    Friend WithEvents LadderHighlightAllOffersCB As CheckBox
    Friend WithEvents LadderWhiteBackgroundNoOffersCB As CheckBox
    Friend WithEvents SoundAlertEnabledOnEachTabCB As CheckBox
    Friend WithEvents SecondsFromEventStartUD As NumericUpDown
    Friend WithEvents ClickingProfitColumnUpdatesUnmatchedCB As CheckBox
    Friend WithEvents AutoSelectLadderOnTabSelect As CheckBox
    Friend WithEvents StartStopRecordingCB As CheckBox
    Friend WithEvents ShowSelecToolTipCB As CheckBox
    Friend WithEvents Label64 As Label
    Friend WithEvents ScreenRecordingLimit As NumericUpDown
    Friend WithEvents Label63 As Label
    Friend WithEvents AutoLevelStopLossDefault As CheckBox
    Friend WithEvents AutoLevelTickOffsetDefault As CheckBox
    Friend WithEvents ScreenRecordMainAndLadder As CheckBox
    Friend WithEvents GridStakeHotKeysCB As CheckBox
    Friend WithEvents Label65 As Label
    ''' <summary>
    ''' A standard NumericUpDown changes its value on mouse wheel while focused, which can alter a
    ''' setting by accident while scrolling a tab page. This field uses NumericUpDownNoMouseWheel
    ''' instead of NumericUpDown.
    ''' </summary>
    Friend WithEvents LoadTodaysPlusHours As NumericUpDownNoMouseWheel
    Friend WithEvents TabPage13 As TabPage
    Friend WithEvents ExternalBrowserOnTopCB As CheckBox
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents ExternalBrowserRB As RadioButton
    Friend WithEvents BuiltInBrowserRB As RadioButton
    Friend WithEvents Label66 As Label
    Friend WithEvents AllowKeepBetsInPlayCB As CheckBox
    Friend WithEvents Label68 As Label
    Friend WithEvents LiveVideoExternalChromeSize As NumericUpDown
    Friend WithEvents Label67 As Label
    Friend WithEvents LiveVideoScrollBarsCB As CheckBox
    Friend WithEvents FullPricesStreamByDefaultCheckBox As CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
