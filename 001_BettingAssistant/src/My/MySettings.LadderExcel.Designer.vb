Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property showSilksOnLadder() As Boolean
            Get
                Return CType(Me("showSilksOnLadder"),Boolean)
            End Get
            Set
                Me("showSilksOnLadder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property centreLadderAtOdds() As Decimal
            Get
                Return CType(Me("centreLadderAtOdds"),Decimal)
            End Get
            Set
                Me("centreLadderAtOdds") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property centreLadderAtOddsByDefault() As Boolean
            Get
                Return CType(Me("centreLadderAtOddsByDefault"),Boolean)
            End Get
            Set
                Me("centreLadderAtOddsByDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property showBelowMinOnLadder() As Boolean
            Get
                Return CType(Me("showBelowMinOnLadder"),Boolean)
            End Get
            Set
                Me("showBelowMinOnLadder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property showGreyhoundInfo() As Boolean
            Get
                Return CType(Me("showGreyhoundInfo"),Boolean)
            End Get
            Set
                Me("showGreyhoundInfo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property oc_x() As Integer
            Get
                Return CType(Me("oc_x"),Integer)
            End Get
            Set
                Me("oc_x") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property oc_y() As String
            Get
                Return CType(Me("oc_y"),String)
            End Get
            Set
                Me("oc_y") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property oc_w() As String
            Get
                Return CType(Me("oc_w"),String)
            End Get
            Set
                Me("oc_w") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property oc_h() As String
            Get
                Return CType(Me("oc_h"),String)
            End Get
            Set
                Me("oc_h") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("510"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property rp_x() As String
            Get
                Return CType(Me("rp_x"),String)
            End Get
            Set
                Me("rp_x") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property rp_y() As String
            Get
                Return CType(Me("rp_y"),String)
            End Get
            Set
                Me("rp_y") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property rp_w() As String
            Get
                Return CType(Me("rp_w"),String)
            End Get
            Set
                Me("rp_w") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property rp_h() As String
            Get
                Return CType(Me("rp_h"),String)
            End Get
            Set
                Me("rp_h") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w"& _
            "3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>A"& _
            "ll UK Win (Horse Racing)</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"</ArrayOfString>"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property autoLoadMarketsList() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("autoLoadMarketsList"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("autoLoadMarketsList") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("uk.site.sports.betfair.com"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property betfairWebServer() As String
            Get
                Return CType(Me("betfairWebServer"),String)
            End Get
            Set
                Me("betfairWebServer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property upgraded() As Boolean
            Get
                Return CType(Me("upgraded"),Boolean)
            End Get
            Set
                Me("upgraded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property loadWinAndPlaceInPairs() As Boolean
            Get
                Return CType(Me("loadWinAndPlaceInPairs"),Boolean)
            End Get
            Set
                Me("loadWinAndPlaceInPairs") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeBelowMinInMarketDepth() As Boolean
            Get
                Return CType(Me("includeBelowMinInMarketDepth"),Boolean)
            End Get
            Set
                Me("includeBelowMinInMarketDepth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property ladderRowHeight() As Integer
            Get
                Return CType(Me("ladderRowHeight"),Integer)
            End Get
            Set
                Me("ladderRowHeight") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Courier"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property ladderFont() As String
            Get
                Return CType(Me("ladderFont"),String)
            End Get
            Set
                Me("ladderFont") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("6.5"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property laddderFontSize() As Double
            Get
                Return CType(Me("laddderFontSize"),Double)
            End Get
            Set
                Me("laddderFontSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("8000"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property comPort() As String
            Get
                Return CType(Me("comPort"),String)
            End Get
            Set
                Me("comPort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property updateTriggerAppendsN() As Boolean
            Get
                Return CType(Me("updateTriggerAppendsN"),Boolean)
            End Get
            Set
                Me("updateTriggerAppendsN") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property fieldBetEnableTickOffset() As Boolean
            Get
                Return CType(Me("fieldBetEnableTickOffset"),Boolean)
            End Get
            Set
                Me("fieldBetEnableTickOffset") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property fieldBetEnableStopLoss() As Boolean
            Get
                Return CType(Me("fieldBetEnableStopLoss"),Boolean)
            End Get
            Set
                Me("fieldBetEnableStopLoss") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property fieldBetEnableFillOrKill() As Boolean
            Get
                Return CType(Me("fieldBetEnableFillOrKill"),Boolean)
            End Get
            Set
                Me("fieldBetEnableFillOrKill") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeSPInExcel() As Boolean
            Get
                Return CType(Me("includeSPInExcel"),Boolean)
            End Get
            Set
                Me("includeSPInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeRaceCardNrInExcel() As Boolean
            Get
                Return CType(Me("includeRaceCardNrInExcel"),Boolean)
            End Get
            Set
                Me("includeRaceCardNrInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeFormInExcel() As Boolean
            Get
                Return CType(Me("includeFormInExcel"),Boolean)
            End Get
            Set
                Me("includeFormInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeDaysSinceLastRunInExcel() As Boolean
            Get
                Return CType(Me("includeDaysSinceLastRunInExcel"),Boolean)
            End Get
            Set
                Me("includeDaysSinceLastRunInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeJockeyInExcel() As Boolean
            Get
                Return CType(Me("includeJockeyInExcel"),Boolean)
            End Get
            Set
                Me("includeJockeyInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeTrainerInExcel() As Boolean
            Get
                Return CType(Me("includeTrainerInExcel"),Boolean)
            End Get
            Set
                Me("includeTrainerInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeAgeWeightInExcel() As Boolean
            Get
                Return CType(Me("includeAgeWeightInExcel"),Boolean)
            End Get
            Set
                Me("includeAgeWeightInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeJockeyClaimInExcel() As Boolean
            Get
                Return CType(Me("includeJockeyClaimInExcel"),Boolean)
            End Get
            Set
                Me("includeJockeyClaimInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeWearingInExcel() As Boolean
            Get
                Return CType(Me("includeWearingInExcel"),Boolean)
            End Get
            Set
                Me("includeWearingInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includeStallDrawInExcel() As Boolean
            Get
                Return CType(Me("includeStallDrawInExcel"),Boolean)
            End Get
            Set
                Me("includeStallDrawInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1 minute"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property chartScale() As String
            Get
                Return CType(Me("chartScale"),String)
            End Get
            Set
                Me("chartScale") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property showMovingAverageOnChart() As Boolean
            Get
                Return CType(Me("showMovingAverageOnChart"),Boolean)
            End Get
            Set
                Me("showMovingAverageOnChart") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property chartVolumeBarsVisible() As Boolean
            Get
                Return CType(Me("chartVolumeBarsVisible"),Boolean)
            End Get
            Set
                Me("chartVolumeBarsVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Lime"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property shortMovingAvgColourPopup() As Global.System.Drawing.Color
            Get
                Return CType(Me("shortMovingAvgColourPopup"),Global.System.Drawing.Color)
            End Get
            Set
                Me("shortMovingAvgColourPopup") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Yellow"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property mediumMovingAvgColourPopup() As Global.System.Drawing.Color
            Get
                Return CType(Me("mediumMovingAvgColourPopup"),Global.System.Drawing.Color)
            End Get
            Set
                Me("mediumMovingAvgColourPopup") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Magenta"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property longMovingAvgColourPopup() As Global.System.Drawing.Color
            Get
                Return CType(Me("longMovingAvgColourPopup"),Global.System.Drawing.Color)
            End Get
            Set
                Me("longMovingAvgColourPopup") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Lime"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property shortMovingAvgColourLadder() As Global.System.Drawing.Color
            Get
                Return CType(Me("shortMovingAvgColourLadder"),Global.System.Drawing.Color)
            End Get
            Set
                Me("shortMovingAvgColourLadder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DarkOrange"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property mediumMovingAvgColourLadder() As Global.System.Drawing.Color
            Get
                Return CType(Me("mediumMovingAvgColourLadder"),Global.System.Drawing.Color)
            End Get
            Set
                Me("mediumMovingAvgColourLadder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Magenta"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property longMovingAvgColourLadder() As Global.System.Drawing.Color
            Get
                Return CType(Me("longMovingAvgColourLadder"),Global.System.Drawing.Color)
            End Get
            Set
                Me("longMovingAvgColourLadder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property ladderAutoSelectFirstPresetStake() As Boolean
            Get
                Return CType(Me("ladderAutoSelectFirstPresetStake"),Boolean)
            End Get
            Set
                Me("ladderAutoSelectFirstPresetStake") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property ladderSelectedStake() As Integer
            Get
                Return CType(Me("ladderSelectedStake"),Integer)
            End Get
            Set
                Me("ladderSelectedStake") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("6"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property ladderSelectedStake2() As Integer
            Get
                Return CType(Me("ladderSelectedStake2"),Integer)
            End Get
            Set
                Me("ladderSelectedStake2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("12"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property ladderSelectedStake3() As Integer
            Get
                Return CType(Me("ladderSelectedStake3"),Integer)
            End Get
            Set
                Me("ladderSelectedStake3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property unmatchedBetsInLiab() As Boolean
            Get
                Return CType(Me("unmatchedBetsInLiab"),Boolean)
            End Get
            Set
                Me("unmatchedBetsInLiab") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property playSuspendedSound() As Boolean
            Get
                Return CType(Me("playSuspendedSound"),Boolean)
            End Get
            Set
                Me("playSuspendedSound") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property play30SecondSound() As Boolean
            Get
                Return CType(Me("play30SecondSound"),Boolean)
            End Get
            Set
                Me("play30SecondSound") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property includePreSettledInfoInExcelBetResults() As Boolean
            Get
                Return CType(Me("includePreSettledInfoInExcelBetResults"),Boolean)
            End Get
            Set
                Me("includePreSettledInfoInExcelBetResults") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property customColOffsetOdds1() As Decimal
            Get
                Return CType(Me("customColOffsetOdds1"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property customColOffsetOdds2() As Decimal
            Get
                Return CType(Me("customColOffsetOdds2"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property customColOffsetOdds3() As Decimal
            Get
                Return CType(Me("customColOffsetOdds3"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property customColOffsetOdds4() As Decimal
            Get
                Return CType(Me("customColOffsetOdds4"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property customColOffsetOdds5() As Decimal
            Get
                Return CType(Me("customColOffsetOdds5"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property customColOffsetOdds6() As Decimal
            Get
                Return CType(Me("customColOffsetOdds6"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property customColOffsetOdds7() As Decimal
            Get
                Return CType(Me("customColOffsetOdds7"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0"),  _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Global.Betting_Assistant.PortableSettingsProvider))>  _
        Public Property customColOffsetOdds8() As Decimal
            Get
                Return CType(Me("customColOffsetOdds8"),Decimal)
            End Get
            Set
                Me("customColOffsetOdds8") = value
            End Set
        End Property
    End Class
End Namespace
