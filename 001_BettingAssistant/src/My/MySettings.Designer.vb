Namespace My

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowBalanceByDefault() As Boolean
            Get
                Return CType(Me("ShowBalanceByDefault"), Boolean)
            End Get
            Set
                Me("ShowBalanceByDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property AutoStake3() As Integer
            Get
                Return CType(Me("AutoStake3"), Integer)
            End Get
            Set
                Me("AutoStake3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property AutoStake1() As Integer
            Get
                Return CType(Me("AutoStake1"), Integer)
            End Get
            Set
                Me("AutoStake1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property AutoStake2() As Integer
            Get
                Return CType(Me("AutoStake2"), Integer)
            End Get
            Set
                Me("AutoStake2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property AutoStake4() As Integer
            Get
                Return CType(Me("AutoStake4"), Integer)
            End Get
            Set
                Me("AutoStake4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property AutoStake5() As Integer
            Get
                Return CType(Me("AutoStake5"), Integer)
            End Get
            Set
                Me("AutoStake5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property AutoStake6() As Integer
            Get
                Return CType(Me("AutoStake6"), Integer)
            End Get
            Set
                Me("AutoStake6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property AutoStake7() As Integer
            Get
                Return CType(Me("AutoStake7"), Integer)
            End Get
            Set
                Me("AutoStake7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property AutoStake8() As Integer
            Get
                Return CType(Me("AutoStake8"), Integer)
            End Get
            Set
                Me("AutoStake8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property enableTriggeredBetting() As Boolean
            Get
                Return CType(Me("enableTriggeredBetting"), Boolean)
            End Get
            Set
                Me("enableTriggeredBetting") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property showBalanceInExcel() As Boolean
            Get
                Return CType(Me("showBalanceInExcel"), Boolean)
            End Get
            Set
                Me("showBalanceInExcel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property clearTriggerClearsMatchedOdds() As Boolean
            Get
                Return CType(Me("clearTriggerClearsMatchedOdds"), Boolean)
            End Get
            Set
                Me("clearTriggerClearsMatchedOdds") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property clearBetRefsOnAutoSelect() As Boolean
            Get
                Return CType(Me("clearBetRefsOnAutoSelect"), Boolean)
            End Get
            Set
                Me("clearBetRefsOnAutoSelect") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property enableCOM() As Boolean
            Get
                Return CType(Me("enableCOM"), Boolean)
            End Get
            Set
                Me("enableCOM") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("127.0.0.1")> _
        Public Property comIPAddress() As String
            Get
                Return CType(Me("comIPAddress"), String)
            End Get
            Set
                Me("comIPAddress") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property prefBetsGridHeight() As Integer
            Get
                Return CType(Me("prefBetsGridHeight"), Integer)
            End Get
            Set
                Me("prefBetsGridHeight") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property hiliteFavs() As Boolean
            Get
                Return CType(Me("hiliteFavs"), Boolean)
            End Get
            Set
                Me("hiliteFavs") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property includeAUSBalance() As Boolean
            Get
                Return CType(Me("includeAUSBalance"), Boolean)
            End Get
            Set
                Me("includeAUSBalance") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property reductionFactorVisible() As Boolean
            Get
                Return CType(Me("reductionFactorVisible"), Boolean)
            End Get
            Set
                Me("reductionFactorVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property totalMatchedVisible() As Boolean
            Get
                Return CType(Me("totalMatchedVisible"), Boolean)
            End Get
            Set
                Me("totalMatchedVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property lastPriceMatchedVisible() As Boolean
            Get
                Return CType(Me("lastPriceMatchedVisible"), Boolean)
            End Get
            Set
                Me("lastPriceMatchedVisible") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property updateBetFormX() As Integer
            Get
                Return CType(Me("updateBetFormX"), Integer)
            End Get
            Set
                Me("updateBetFormX") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property updateBetFormY() As Integer
            Get
                Return CType(Me("updateBetFormY"), Integer)
            End Get
            Set
                Me("updateBetFormY") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property autoLoadMarkets() As Byte
            Get
                Return CType(Me("autoLoadMarkets"), Byte)
            End Get
            Set
                Me("autoLoadMarkets") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property lastMessageRead() As String
            Get
                Return CType(Me("lastMessageRead"), String)
            End Get
            Set
                Me("lastMessageRead") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("200, 208, 228")> _
        Public Property backOddsColor() As Global.System.Drawing.Color
            Get
                Dim value As Object = Me("backOddsColor")
                If (value Is Nothing) Then
                    Return New Global.System.Drawing.Color()
                Else
                    Return CType(value, Global.System.Drawing.Color)
                End If
            End Get
            Set
                Me("backOddsColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("228, 184, 214")> _
        Public Property layOddsColor() As Global.System.Drawing.Color
            Get
                Dim value As Object = Me("layOddsColor")
                If (value Is Nothing) Then
                    Return New Global.System.Drawing.Color()
                Else
                    Return CType(value, Global.System.Drawing.Color)
                End If
            End Get
            Set
                Me("layOddsColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Yellow")> _
        Public Property selecForeColor() As Global.System.Drawing.Color
            Get
                Dim value As Object = Me("selecForeColor")
                If (value Is Nothing) Then
                    Return New Global.System.Drawing.Color()
                Else
                    Return CType(value, Global.System.Drawing.Color)
                End If
            End Get
            Set
                Me("selecForeColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("DarkBlue")> _
        Public Property selecBackColor() As Global.System.Drawing.Color
            Get
                Dim value As Object = Me("selecBackColor")
                If (value Is Nothing) Then
                    Return New Global.System.Drawing.Color()
                Else
                    Return CType(value, Global.System.Drawing.Color)
                End If
            End Get
            Set
                Me("selecBackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("200, 208, 228")> _
        Public Property bettingOptionsBackColor() As Global.System.Drawing.Color
            Get
                Dim value As Object = Me("bettingOptionsBackColor")
                If (value Is Nothing) Then
                    Return New Global.System.Drawing.Color()
                Else
                    Return CType(value, Global.System.Drawing.Color)
                End If
            End Get
            Set
                Me("bettingOptionsBackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Green")> _
        Public Property inRunningTabBackColor() As Global.System.Drawing.Color
            Get
                Dim value As Object = Me("inRunningTabBackColor")
                If (value Is Nothing) Then
                    Return New Global.System.Drawing.Color()
                Else
                    Return CType(value, Global.System.Drawing.Color)
                End If
            End Get
            Set
                Me("inRunningTabBackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("White")> _
        Public Property inRunningTabForeColor() As Global.System.Drawing.Color
            Get
                Dim value As Object = Me("inRunningTabForeColor")
                If (value Is Nothing) Then
                    Return New Global.System.Drawing.Color()
                Else
                    Return CType(value, Global.System.Drawing.Color)
                End If
            End Get
            Set
                Me("inRunningTabForeColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property refreshLadderFullDepth() As Boolean
            Get
                Return CType(Me("refreshLadderFullDepth"), Boolean)
            End Get
            Set
                Me("refreshLadderFullDepth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property refreshLadderMarketVolume() As Boolean
            Get
                Return CType(Me("refreshLadderMarketVolume"), Boolean)
            End Get
            Set
                Me("refreshLadderMarketVolume") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("5000")> _
        Public Property betsTimeout() As Integer
            Get
                Return CType(Me("betsTimeout"), Integer)
            End Get
            Set
                Me("betsTimeout") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("2000")> _
        Public Property pricesTimeout() As Integer
            Get
                Return CType(Me("pricesTimeout"), Integer)
            End Get
            Set
                Me("pricesTimeout") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoLoadMarketsVenuesSeparate() As Boolean
            Get
                Return CType(Me("autoLoadMarketsVenuesSeparate"), Boolean)
            End Get
            Set
                Me("autoLoadMarketsVenuesSeparate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property quickPickAboveMarketsTree() As Boolean
            Get
                Return CType(Me("quickPickAboveMarketsTree"), Boolean)
            End Get
            Set
                Me("quickPickAboveMarketsTree") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property selectMarketTopPanelHeight() As Integer
            Get
                Return CType(Me("selectMarketTopPanelHeight"), Integer)
            End Get
            Set
                Me("selectMarketTopPanelHeight") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property excelLogResults() As Boolean
            Get
                Return CType(Me("excelLogResults"), Boolean)
            End Get
            Set
                Me("excelLogResults") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property autoUpdateDate() As Date
            Get
                Return CType(Me("autoUpdateDate"), Date)
            End Get
            Set
                Me("autoUpdateDate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property suspendWAVFileName() As String
            Get
                Return CType(Me("suspendWAVFileName"), String)
            End Get
            Set
                Me("suspendWAVFileName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("2")> _
        Public Property defaultBackStake() As String
            Get
                Return CType(Me("defaultBackStake"), String)
            End Get
            Set
                Me("defaultBackStake") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("2")> _
        Public Property defaultLayStake() As String
            Get
                Return CType(Me("defaultLayStake"), String)
            End Get
            Set
                Me("defaultLayStake") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property defaultDutchProfit() As String
            Get
                Return CType(Me("defaultDutchProfit"), String)
            End Get
            Set
                Me("defaultDutchProfit") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property revBetsByDefault() As Boolean
            Get
                Return CType(Me("revBetsByDefault"), Boolean)
            End Get
            Set
                Me("revBetsByDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property showReadMeOnOpen() As Boolean
            Get
                Return CType(Me("showReadMeOnOpen"), Boolean)
            End Get
            Set
                Me("showReadMeOnOpen") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property verifyBetsByDefault() As Boolean
            Get
                Return CType(Me("verifyBetsByDefault"), Boolean)
            End Get
            Set
                Me("verifyBetsByDefault") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property autoLogon() As Boolean
            Get
                Return CType(Me("autoLogon"), Boolean)
            End Get
            Set
                Me("autoLogon") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property autoUserNameStr() As String
            Get
                Return CType(Me("autoUserNameStr"), String)
            End Get
            Set
                Me("autoUserNameStr") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property autoPasswordStr() As String
            Get
                Return CType(Me("autoPasswordStr"), String)
            End Get
            Set
                Me("autoPasswordStr") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property fillMissingPrices() As Boolean
            Get
                Return CType(Me("fillMissingPrices"), Boolean)
            End Get
            Set
                Me("fillMissingPrices") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property maximumLiability() As Decimal
            Get
                Return CType(Me("maximumLiability"), Decimal)
            End Get
            Set
                Me("maximumLiability") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible1() As Boolean
            Get
                Return CType(Me("colvisible1"), Boolean)
            End Get
            Set
                Me("colvisible1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible2() As Boolean
            Get
                Return CType(Me("colvisible2"), Boolean)
            End Get
            Set
                Me("colvisible2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible3() As Boolean
            Get
                Return CType(Me("colvisible3"), Boolean)
            End Get
            Set
                Me("colvisible3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible4() As Boolean
            Get
                Return CType(Me("colvisible4"), Boolean)
            End Get
            Set
                Me("colvisible4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible5() As Boolean
            Get
                Return CType(Me("colvisible5"), Boolean)
            End Get
            Set
                Me("colvisible5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property colvisible6() As Boolean
            Get
                Return CType(Me("colvisible6"), Boolean)
            End Get
            Set
                Me("colvisible6") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible7() As Boolean
            Get
                Return CType(Me("colvisible7"), Boolean)
            End Get
            Set
                Me("colvisible7") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible8() As Boolean
            Get
                Return CType(Me("colvisible8"), Boolean)
            End Get
            Set
                Me("colvisible8") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible9() As Boolean
            Get
                Return CType(Me("colvisible9"), Boolean)
            End Get
            Set
                Me("colvisible9") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.SettingsProviderAttribute(GetType(Betting_Assistant.PortableSettingsProvider)), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property colvisible10() As Boolean
            Get
                Return CType(Me("colvisible10"), Boolean)
            End Get
            Set
                Me("colvisible10") = value
            End Set
        End Property
    End Class
End Namespace
