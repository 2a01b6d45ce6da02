Imports System
Imports System.Threading
Public Class RefreshOCPrices
    ' implements a thread to retrieve out prices from the updatebets page and calls a routine when it completes

    Public getPricesThread As Thread ' thread that checks price changes

    Private m_clsNotifyDelegate As pricesUpdateThreadComplete ' Notify Object delegate reference    
    Private m_clsSynchronizingObject As System.ComponentModel.ISynchronizeInvoke ' SynchronizingObject object reference    

    Public ocUrl As String
    Public ocPrices As String

    Public Sub New(ByVal SynchronizingObject As System.ComponentModel.ISynchronizeInvoke, _
        ByVal NotifyDelegate As pricesUpdateThreadComplete)

        m_clsSynchronizingObject = SynchronizingObject
        m_clsNotifyDelegate = NotifyDelegate

    End Sub

    ''' <summary>
    ''' Returns an empty string on any exception, a non-200 status or a page without a closing html
    ''' tag.
    ''' </summary>
    Public Function getPage(ByVal url As String, ByVal expired As Boolean) As String

        Try

            Dim httpReq As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
            httpReq.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1)"
            httpReq.CookieContainer = New System.Net.CookieContainer()
            ' Both limits are 10000 ms, so a stalled connection or read gives up after 10 seconds.
            httpReq.Timeout = 10000
            httpReq.ReadWriteTimeout = 10000

            Using httpResp As System.Net.HttpWebResponse = httpReq.GetResponse()
            If httpResp.StatusCode = 200 Then
                Dim sr As System.IO.StreamReader = New System.IO.StreamReader(httpResp.GetResponseStream())
                getPage = sr.ReadToEnd()
                sr.Close()
            Else
                getPage = ""
            End If
            httpResp.Close()
            End Using

            ' check that the whole of the page has been returned
            If InStr(getPage, "</html>") = 0 Then
                getPage = ""
            End If

        Catch ex As Exception
            getPage = ""
        End Try


    End Function

    Public Sub requestRefresh()

        Try
            getPricesThread = New System.Threading.Thread(AddressOf Me.getPrices)
            ' A background thread does not keep the process alive on exit.
            getPricesThread.IsBackground = True
            getPricesThread.Start()
        Catch ex As Exception
            ' do nothing
        End Try

    End Sub

    Public Sub getPrices()

        Try

            ' ocPrices is set before notifying so the UI handler reads the new page; a failed
            ' download still notifies, with an empty string.
            ocPrices = getPage(ocUrl, False)
            NotifyUI()

        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Invoke runs the delegate on the synchronizing object's thread and blocks this worker until
    ''' it returns.
    ''' </summary>
    Private Sub NotifyUI()
        Try
            ' call the business logic to notify user interface with a new set of updated information 
            m_clsSynchronizingObject.Invoke(m_clsNotifyDelegate, Nothing)
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Delegate Sub pricesUpdateThreadComplete() ' delegate to the method to call when complete is in the UI

End Class
