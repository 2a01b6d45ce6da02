' Reads account balances through valreniaExchSecure, with request throttling, and posts JSON
' bodies through doPostData to the account REST endpoints for transfers, account details, paged
' statements and application subscriptions. Request JSON is built by joining strings, and
' responses are parsed with JSON.JSON.JsonDecode into objects read by key. Most methods catch
' every exception and turn it into an error code, an empty or fixed string, or Nothing instead of
' throwing. getMarket and getMarkets pass market reads on to per-exchange methods chosen by a
' Select Case.
Imports System.Net.Http
Imports System.Runtime.InteropServices
Imports System.Web
Imports EO.WebBrowser
Imports IRemoteLib
Imports JSON
Imports Betting_Assistant.valrenia

Partial Public Class exchAPI

    ''' <summary>
    ''' Always returns a GetAccountFundsResp. A failed call and an exception anywhere else both
    ''' leave errorCode at API_ERROR.
    ''' </summary>
    Public Function getAccountFundsValrenia() As GetAccountFundsResp
        Dim req As New valrenia.GetAccountBalancesRequest
        Dim resp As valrenia.GetAccountBalancesResponse
        Dim res As New GetAccountFundsResp

        Try
            valreniaExchSecure.Timeout = 30000
            ' Waits as the request counter requires before the balances call, keyed on the
            ' getAccountBalances request type and the configured throttle limit.
            reqCounter.getRequestDelay(RequestCounter.requestType.getAccountBalances, My.Settings.throttleLimit, "")
            Try
                resp = valreniaExchSecure.GetAccountBalances(req)
            Catch ex As Exception
                resp = Nothing
                res.errorCode = GetAccountFundsErrorEnum.API_ERROR
            End Try
            ' Runs whether or not the call succeeded, so failed requests are also counted. The
            ' lock covers respCounter because other threads may update it.
            SyncLock (respCounter)
                respCounter.updateExcessCount(Now)
            End SyncLock
            ' With no response nothing is set here, and errorCode is API_ERROR. Fields this
            ' exchange does not report are zeroed.
            If Not IsNothing(resp) Then
                res.errorCode = GetAccountFundsErrorEnum.OK
                res.availBalance = Convert.ToDouble(resp.AvailableFunds)
                res.balance = Convert.ToDouble(resp.Balance)
                res.commissionRetain = 0
                res.creditLimit = Convert.ToDouble(resp.Credit)
                res.currentBetfairPoints = 0
                res.expoLimit = 0
                res.exposure = Convert.ToDouble(resp.Exposure)
                res.holidaysAvailable = 0
                res.nextDiscount = 0
                res.withdrawBalance = 0
            End If
        Catch ex As Exception
            res.errorCode = GetAccountFundsErrorEnum.API_ERROR
        End Try
        Return res
    End Function
    ''' <summary>
    ''' Returns "SUCCESS" if the response has a transactionId, or the error details text if it has a
    ''' detail object. Otherwise, or on any exception, it falls through to "API Error".
    ''' </summary>
    Public Function transferFunds(ByVal sourceWallet As String, ByVal destWallet As String, ByVal amount As Decimal) As String
        Dim post As String
        Dim respObj As Object
        Dim usCulture As New System.Globalization.CultureInfo("en-US")
        Dim savecultureinfo As System.Globalization.CultureInfo
        savecultureinfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Switches the thread to en-US so that amount.ToString writes a "." decimal separator in
        ' the JSON. For example, 12.5 is written as 12.5 and not as 12,5, which would break the
        ' JSON number.
        Threading.Thread.CurrentThread.CurrentCulture = usCulture
        Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","
        Try
            post = "{""from"":""" & sourceWallet & """,""to"":""" & destWallet & """,""amount"":" & amount.ToString & "}"
            respObj = JSON.JSON.JsonDecode(doPostData("https://api.betfair.com/exchange/account/rest/v1.0/transferFunds/", post, 30000, True, False, Nothing, ""))
            If Not IsNothing(respObj("transactionId")) Then
                Return "SUCCESS"
            ElseIf Not IsNothing(respObj("detail")) Then
                Return respObj("detail")("AccountAPINGException")("errorDetails").ToString
            End If
        Catch ex As Exception

        Finally
            ' Restores the caller's culture on every path, including the early Returns inside the
            ' Try.
            Threading.Thread.CurrentThread.CurrentCulture = savecultureinfo
        End Try
        Return "API Error"
    End Function
    Public Function getAccountDetails() As LoginResp
        Dim res As New LoginResp
        Try
            Dim respObj As Object
            Dim respText As String
            Dim post As String = "{}"
            respText = doPostData("https://api.betfair.com/exchange/account/rest/v1.0/getAccountDetails/", post, 30000, True, False, Nothing, "")
            logDiagnostic(Nothing, "Get account details response:" & respText, Nothing)
            respObj = JSON.JSON.JsonDecode(respText)
            ' Starts as OK and is only lowered when the response carries an AccountAPINGException.
            ' INVALID_APP_KEY maps to LOGIN_UNAUTHORIZED, and every other error code maps to
            ' LOGIN_FAILED_ACCOUNT_LOCKED.
            res.errorCode = LoginErrorEnum.OK
            If Not IsNothing(respObj("detail")) AndAlso respObj("detail")("exceptionname") = "AccountAPINGException" Then
                If respObj("detail")("AccountAPINGException")("errorCode") = "INVALID_APP_KEY" Then
                    res.errorCode = LoginErrorEnum.LOGIN_UNAUTHORIZED
                Else
                    res.errorCode = LoginErrorEnum.LOGIN_FAILED_ACCOUNT_LOCKED
                End If
            End If
            ' Read even when an error was found, so currency can be empty while errorCode reports
            ' the failure.
            res.currency = respObj("currencyCode")
        Catch ex As Exception
            logDiagnostic(Nothing, "getAccountDetails error:" & ex.ToString, Nothing)
            ' Any exception, such as a response that fails to parse, gives API_ERROR. The raw text
            ' has already been logged before parsing.
            res.errorCode = LoginErrorEnum.API_ERROR
        End Try
        Return res
    End Function
    ''' <summary>
    ''' Collects every statement item between the two dates by paging through the endpoint, 100
    ''' records per request. Returns Nothing on any failure, and items gathered before the failure
    ''' are dropped.
    ''' </summary>
    Public Function getAccountStatementBetfair(ByVal fromDate As Date, ByVal toDate As Date) As ArrayList

        Dim respObj As Hashtable ' an object read from the response JSON
        Dim acsRespObj As Hashtable ' Object for one account statement item
        Dim respText As String = ""
        Dim post As String = ""
        Dim fromRecord As Integer = 0
        Dim recordCount As Integer = 100

        Try

            ' Dates are sent to the minute, with no seconds or offset.
            Dim dateRangeJSON = "{""from"":""" & Format(fromDate, "yyyy-MM-ddTHH:mm") & """,""to"":""" & Format(toDate, "yyyy-MM-ddTHH:mm") & """}"
            Dim items As New ArrayList
            Do
                post = "{""fromRecord"":" & fromRecord & ",""recordCount"":" & recordCount & ",""itemDateRange"":" & dateRangeJSON & "}"
                respText = doPostData("https://api.betfair.com/exchange/account/rest/v1.0/getAccountStatement/", post, 30000, True, False, Nothing, "")
                respObj = JSON.JSON.JsonDecode(respText)
                For Each acsRespObj In respObj("accountStatement")
                    items.Add(acsRespObj)
                Next
                ' Moves the window forward by one page: fromRecord is 0, then 100, then 200, and
                ' so on, until the response's moreAvailable is false.
                fromRecord += recordCount

            Loop Until Not respObj("moreAvailable")
            Return items

        Catch ex As Exception
            logDiagnostic(Nothing, "getAccountDetails error:" & ex.ToString, Nothing)
            logDiagnostic(Nothing, "Request JSON:" & post, Nothing)
            logDiagnostic(Nothing, "Response JSON:" & respText, Nothing)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the decoded response when it converts to a String. If decoding or the conversion
    ''' fails, res is set back to its initial value.
    ''' </summary>
    Public Function getVendorClientId() As String
        Dim respObj As Object
        Dim respText As String
        Dim res As String = ""
        Dim post As String

        Try

            post = "{}"
            respText = doPostData("https://api.betfair.com/exchange/account/rest/v1.0/getVendorClientId/", post, 30000, True, True, Nothing, "")
            respObj = JSON.JSON.JsonDecode(respText)

            res = respObj

        Catch ex As Exception

            res = ""
        End Try
        Return res
    End Function

    Private Sub activateSubsFromCSVFile()

        Dim line As String
        Dim fields() As String

        Try

            ' Reads the CSV line by line with file number 1, which must not already be open. An
            ' exception skips FileClose, so the file stays open.
            FileOpen(1, "c:\temp\Payments Processed on 27-July.csv", OpenMode.Input, OpenAccess.Read)
            While Not EOF(1)

                line = LineInput(1)
                fields = Split(line, ",")
                logDiagnostic(Nothing, line, Nothing)
                ' Only rows whose first field starts with this seven-character prefix are passed
                ' on. The second field is the expiry text.
                If Mid(fields(0), 1, 7) = "GRUSSBA" Then
                    setBetfairExpiryAPING(fields(0), fields(1))
                End If

            End While
            FileClose(1)

        Catch ex As Exception

        End Try

    End Sub
    Private Sub setBetfairExpiryAPING(ByVal id As String, ByVal expiry As String)
        Try
            Dim expiryDate As DateTime = DateTime.Parse(expiry)
            ' DateDiff by Day counts day boundaries from now to the expiry. An expiry ten calendar
            ' days ahead gives 10, and a past expiry gives a negative count.
            Dim numOfDays As Integer = DateDiff(DateInterval.Day, Now, expiryDate)
            ' The vendor client id is the first field from its eighth character onward, which is
            ' the part after the seven-character prefix.
            Dim vendorClientId As String = Mid(id, 8)
            Dim post As String = "{""subscriptionLength"":""" & numOfDays & """,""vendorClientId"":""" & vendorClientId & """}"
            Dim respText As String = doPostData("https://api.betfair.com/exchange/account/rest/v1.0/updateApplicationSubscription/", post, 30000, True, False, Nothing, "")
            logDiagnostic(Nothing, respText, Nothing)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Works like getVendorClientId: it returns the decoded response when that is a string, and
    ''' otherwise keeps res at its initial value.
    ''' </summary>
    Public Function activateSubscription(subToken As String) As String
        Dim respObj As Object
        Dim respText As String
        Dim res As String = ""
        Dim post As String

        Try

            post = "{""subscriptionToken"":""" & subToken & """}"
            respText = doPostData("https://api.betfair.com/exchange/account/rest/v1.0/activateApplicationSubscription/", post, 30000, True, True, Nothing, "")
            respObj = JSON.JSON.JsonDecode(respText)

            res = respObj

        Catch ex As Exception

            res = ""
        End Try
        Return res
    End Function
    Public Function getApplicationSubscriptionHistory() As String
        Dim respObj As Object
        Dim respText As String
        Dim res As String = ""
        Dim post As String
        Dim exSwarm As New raldador.Service1

        Try

            ' The request body is fixed and does not depend on any argument.
            post = "{""vendorClientId"":""YOUR_VENDOR_CLIENT_ID"",""applicationKey"":""YOUR_APP_KEY""}"
            respText = doPostData("https://api.betfair.com/exchange/account/rest/v1.0/getApplicationSubscriptionHistory/", post, 30000, True, False, Nothing, "")
            respObj = JSON.JSON.JsonDecode(respText)
            ' The decoded response is indexed as a list. The whole response text is logged once
            ' for each entry whose status is ACTIVATED, and res is never changed, so the returned
            ' value is always the initial one.
            Dim loopTo As Integer = respObj.count - 1
            For i As Integer = 0 To loopTo
                If respObj(i)("subscriptionStatus") = "ACTIVATED" Then
                    logDiagnostic(Nothing, respText, Nothing)
                End If

            Next


        Catch ex As Exception

            res = ""
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Same request and response handling as activateSubscription, but against the cancel endpoint,
    ''' and the fifth doPostData argument is False.
    ''' </summary>
    Public Function cancelApplicationSubscription(subToken As String) As String
        Dim respObj As Object
        Dim respText As String
        Dim res As String = ""
        Dim post As String

        Try

            post = "{""subscriptionToken"":""" & subToken & """}"
            respText = doPostData("https://api.betfair.com/exchange/account/rest/v1.0/cancelApplicationSubscription/", post, 30000, True, False, Nothing, "")
            respObj = JSON.JSON.JsonDecode(respText)

            res = respObj

        Catch ex As Exception

            res = ""
        End Try
        Return res
    End Function
    Public Function getMarket(ByVal marketId As String, ByVal ausMarket As Boolean, ByVal locale As String, ByVal timeout As Integer) As GetMarketResp
        ' The Select tests the constant ExchType.BETDAQ rather than a variable, so control always
        ' goes to getMarketBetdaq. The MATCHBOOK case maps to the Valrenia method.
        Select Case ExchType.BETDAQ
            Case ExchType.BETFAIR
                Return getMarketBetfair(marketId, ausMarket, locale, timeout)
            Case ExchType.BETDAQ
                Return getMarketBetdaq(marketId, ausMarket, locale, timeout)
            Case ExchType.MATCHBOOK
                Return getMarketValrenia(marketId, ausMarket, locale, timeout)
            Case Else
                Return Nothing
        End Select
    End Function
    Public Function getMarkets(ByVal marketId() As String, ByVal ausMarket As Boolean, ByVal locale As String, ByVal timeout As Integer) As GetMarketResp()
        ' Dispatches the same way as getMarket, so the array of ids always goes to
        ' getMarketsBetdaq.
        Select Case ExchType.BETDAQ
            Case ExchType.BETFAIR
                Return getMarketsBetfair(marketId, ausMarket, locale, timeout)
            Case ExchType.BETDAQ
                Return getMarketsBetdaq(marketId, ausMarket, locale, timeout)
            Case ExchType.MATCHBOOK
                Return getMarketsValrenia(marketId, ausMarket, locale, timeout)
            Case Else
                Return Nothing
        End Select
    End Function
End Class
