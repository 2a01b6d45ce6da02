Option Explicit On

Imports JSON = Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RaldadorRecord
Imports System.Math
Imports BrightIdeasSoftware
Imports System.Collections.Concurrent
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Net.Http
Imports System.Runtime.CompilerServices
Imports System.Web.Script.Serialization
Imports CG = System.Collections.Generic

Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage

    ''' <summary>
    ''' WithEvents lets any method of this partial class receive this check box's events through a
    ''' Handles clause.
    ''' </summary>
    Public WithEvents dontWaitOffsetMatchCB As System.Windows.Forms.CheckBox

    Public WithEvents centreAllLaddersButton As MyButton
    Public WithEvents centreAllLaddersAtButton As MyButton


    ''' <summary>
    ''' These four check boxes are public fields, so code outside the class can read or set them
    ''' directly.
    ''' </summary>
    Public WithEvents fieldBetEnableTickOffset As System.Windows.Forms.CheckBox
    Public WithEvents fieldBetEnableStopLoss As System.Windows.Forms.CheckBox
    Public WithEvents fieldBetEnableFillOrKill As System.Windows.Forms.CheckBox
    Public WithEvents fieldBetApplyToAllMarkets As System.Windows.Forms.CheckBox


    ''' <summary>
    ''' Unlike the other controls declared here, this field is private, so only the class itself can
    ''' reach it.
    ''' </summary>
    Private WithEvents manualRefreshIcon As System.Windows.Forms.PictureBox


End Class
