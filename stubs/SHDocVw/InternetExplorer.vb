' Stand-in for outside code: the COM browser "InternetExplorer.Application" of SHDocVw
' (Microsoft Internet Controls), which cannot be had off Windows. Only the members the program
' calls are here. Navigate fetches the page over HTTP for real and Document.Body.InnerHtml holds
' its text; a failed fetch gives IE's "無法顯示網頁" page text, which the callers already check for.
' CreateObject("InternetExplorer.Application") finds this class by its ProgId.
Imports System.Net
Imports System.Runtime.InteropServices

Namespace SHDocVw
    Public Enum tagREADYSTATE
        READYSTATE_UNINITIALIZED = 0
        READYSTATE_LOADING = 1
        READYSTATE_LOADED = 2
        READYSTATE_INTERACTIVE = 3
        READYSTATE_COMPLETE = 4
    End Enum

    <ProgId("InternetExplorer.Application")>
    Public Class InternetExplorer
        Public Property Visible As Boolean
        Public Property Silent As Boolean
        Public ReadOnly Property Busy As Boolean = False
        Public Property ReadyState As tagREADYSTATE = tagREADYSTATE.READYSTATE_UNINITIALIZED
        Public Property Document As Object

        Public Sub Navigate(ByVal url As String)
            ReadyState = tagREADYSTATE.READYSTATE_LOADING
            If Not url.Contains("://") Then url = "http://" & url
            Dim html As String
            Try
                Using wc As New WebClient()
                    Dim data As Byte() = wc.DownloadData(url)
                    Dim ctyp As String = If(wc.ResponseHeaders(HttpResponseHeader.ContentType), "")
                    Dim cs As Integer = ctyp.ToLower().IndexOf("charset=")
                    Dim enc As Text.Encoding = If(cs >= 0, Text.Encoding.GetEncoding(ctyp.Substring(cs + 8).Trim(""""c, " "c, ";"c)), Text.Encoding.UTF8)
                    html = enc.GetString(data)
                End Using
            Catch ex As Exception
                html = "無法顯示網頁: " & ex.Message
            End Try
            Document = New HTMLDocument With {.Body = New HTMLBody With {.InnerHtml = html}}
            ReadyState = tagREADYSTATE.READYSTATE_COMPLETE
        End Sub
    End Class

    Public Class HTMLDocument
        Public Property Body As HTMLBody
    End Class

    Public Class HTMLBody
        Public Property InnerHtml As String
    End Class
End Namespace
