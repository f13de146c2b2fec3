' Builds image-search URLs from a query and the shared options, downloads the result pages over
' HTTP, and pulls thumbnail, full image and referring page URLs out of the HTML into one ImageBox
' that it reuses and returns. GetImages settles the page from its mode, then calls ReadPage up to
' piReadImgMode times, advancing piStart and stopping when a page has no next link. piCurrentPage,
' pbNext and piStart persist between calls, so paging depends on the previous call, and Reset
' returns them to the first page.
Imports System
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Web
Imports System.Threading
Imports System.Windows.Forms
Public Class Src_Google
    Public Const PageSize As Integer = 20
    ''' <summary>
    ''' The query is URL-encoded as Shift_JIS, while responses are decoded as UTF-8.
    ''' </summary>
    Private Shared psjisEnc As Encoding = Encoding.GetEncoding("Shift_JIS")
    Private Shared pUTF8Enc As Encoding = Encoding.GetEncoding("UTF-8")
    Private pUrl As String = "http://images.google.co.jp/images?hl=ja&lr="
    Private pUrlPage As String = "&start="
    Protected piCurrentPage As Integer
    '次が存在するかどうか
    Protected pbNext As Boolean
    Protected pbProxy As Boolean = False
    Protected psPxServer As String = ""
    Protected psPxPort As String = ""
    Protected piTimeOut As Integer = 60

    'プライベートメンバー
    Private clImageBox As New ImageBox
    ''' <summary>
    ''' Offset of the first result requested, sent as the start parameter only when it is not 0.
    ''' </summary>
    Private piStart As Integer
    ''' <summary>
    ''' Count of result pages fetched back to back in one GetImages call, each adding up to PageSize
    ''' results.
    ''' </summary>
    Protected piReadImgMode As Integer = 10

    Public Sub New()
        Reset()
    End Sub
    Public Sub Reset()
        pbNext = True
        piCurrentPage = 1
        clImageBox.ReSet()
        piStart = 0
    End Sub
    ''' <summary>
    ''' Advances only while the last fetch saw a next link; the returned pbNext tells GetImages
    ''' whether to fetch or to hand back the old results.
    ''' </summary>
    Private Function MoveNext() As Boolean

        If pbNext Then
            '次がある場合ページ数を１追加
            piCurrentPage += 1
        End If
        Return pbNext
    End Function

    ''' <summary>
    ''' Steps back one page but never below page 1.
    ''' </summary>
    Private Function MoveRev() As Boolean
        Dim bRet As Boolean = False
        If piCurrentPage > 1 Then
            bRet = True
            piCurrentPage -= 1
        Else
            bRet = False
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' iMode 0 is the first page, 1 the next, 2 the previous and 3 the page in
    ''' gstOptionInf.iSiteiPage. If the next or previous page is not available, the previous results
    ''' are returned unchanged. CurrentPage becomes 0 when nothing is found or a request fails.
    ''' </summary>
    Public Function GetImages(ByVal query As String, ByVal iMode As Integer) As ImageBox
        Dim sHtml As String
        Dim iPageImgCnt, iCnt As Integer
        Dim i As Integer
        Dim sUrl As String
        Dim sImgUrl As String
        Dim sTmpStr() As String
        Dim sTmpx() As String
        Dim bNetOn As Boolean = False

        Try
            iPageImgCnt = 0
            piStart = 0
            Select Case iMode
                Case 0
                    piCurrentPage = 1
                Case 1
                    If MoveNext() = False Then
                        Return clImageBox
                    End If
                Case 2
                    If MoveRev() = False Then
                        Return clImageBox
                    End If
                Case 3
                    piCurrentPage = gstOptionInf.iSiteiPage
            End Select
            ' Start offset of the displayed page; with PageSize 20 and piReadImgMode 10, page 3
            ' gives (3 - 1) * 200 = 400.
            piStart = ((piCurrentPage - 1) * (PageSize * piReadImgMode))
            ' Cleared only after the page is settled; if an exception comes below, the box is
            ' still returned holding whatever was parsed so far.
            clImageBox.ReSet()

            For iCnt = 1 To piReadImgMode
                ' An empty query sends no request, so bNetOn stays False and CurrentPage becomes 0.
                If query = "" Then
                    Exit For
                End If
                sUrl = Me.pUrl
                If piStart <> 0 Then
                    sUrl &= Me.pUrlPage & piStart.ToString
                End If

                sUrl &= "&q=" & HttpUtility.UrlEncode(query, psjisEnc)

                ' Each option value 1 to 3 appends one filter; 0 or any other value adds nothing.
                If gstOptionInf.iSizeMode <> 0 Then
                    Select Case gstOptionInf.iSizeMode
                        Case 1
                            sUrl &= "&imgsz=icon"
                        Case 2
                            sUrl &= "&imgsz=small%7Cmedium%7Clarge%7Cxlarge"
                        Case 3
                            sUrl &= "&imgsz=xxlarge"
                    End Select
                End If

                If gstOptionInf.iFileType <> 0 Then
                    Select Case gstOptionInf.iFileType
                        Case 1
                            sUrl &= "&as_filetype=jpg"
                        Case 2
                            sUrl &= "&as_filetype=gif"
                        Case 3
                            sUrl &= "&as_filetype=png"
                    End Select
                End If
                If gstOptionInf.iFileKind <> 0 Then
                    Select Case gstOptionInf.iFileKind
                        Case 1
                            sUrl &= "&imgc=mono"
                        Case 2
                            sUrl &= "&imgc=gray"
                        Case 3
                            sUrl &= "&imgc=color"
                    End Select
                End If

                sHtml = ReadPage(sUrl)
                ' Results are found by splitting the HTML on spaces and looking for an
                ' href=/imgres? token directly followed by a src=/images? token; the i + 1 check
                ' keeps the look-ahead inside the array.
                sTmpStr = sHtml.Split(" "c)
                For i = 0 To sTmpStr.Length - 1
                    If (i + 1 < sTmpStr.Length) AndAlso sTmpStr(i).StartsWith("href=/imgres?") AndAlso sTmpStr(i + 1).StartsWith("src=/images?") Then
                        ' Substring(4) drops "src=" and the remaining path is joined to the host
                        ' to form an absolute thumbnail URL.
                        sImgUrl = "http://www.google.co.jp" & sTmpStr(i + 1).Substring(4)
                        ' The href token is split on &, and its first two parts are read as the
                        ' imgurl and imgrefurl fields in that order, each stripped of its prefix
                        ' to give the full image and page URLs.
                        sTmpx = sTmpStr(i).Split("&"c)
                        Dim sLargeURL As String = sTmpx(0).Substring("href=/imgres?imgurl=".Length)
                        Dim sPageURL As String = sTmpx(1).Substring("imgrefurl=".Length)
                        clImageBox.AddImage(sImgUrl, sLargeURL, sPageURL)
                        iPageImgCnt += 1
                        bNetOn = True
                    End If
                Next
                ' A page without a next link clears pbNext, which ends the loop.
                If sHtml.IndexOf("img src=/intl/ja/nav_next.gif") = -1 Then
                    pbNext = False
                Else
                    pbNext = True
                End If


                sHtml = ""
                sTmpStr = Nothing


                ' iPageImgCnt is a running total over all pages fetched in this call, and piStart
                ' advances by it capped at PageSize: a first page with 20 results moves 400 to
                ' 420, one with 12 moves it to 412.
                If iPageImgCnt <> 0 Then
                    If iPageImgCnt < PageSize Then
                        piStart += iPageImgCnt
                    Else
                        piStart += PageSize
                    End If
                End If
                If pbNext = False Then
                    Exit For
                End If
            Next

            If bNetOn = False Then
                piCurrentPage = 0
            End If
        Catch ex As System.Threading.ThreadAbortException
            piCurrentPage = 0
        Catch ex As Exception
            piCurrentPage = 0
            ' Any other failure, including one thrown out of ReadPage, zeroes CurrentPage and
            ' shows an error dialog before the partly filled box is returned.
            MessageBox.Show("サーバへ接続できませんでした", gCon_MsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            GC.Collect()
        End Try
        Return clImageBox
    End Function

    ''' <summary>
    ''' Returns "" when no response came; a failed request throws to GetImages, which reports it,
    ''' and an aborted one ends the search as an abort.
    ''' </summary>
    Private Function ReadPage(ByVal sUrl As String) As String
        Dim sHtml As String
        Dim wr As HttpWebRequest = Nothing
        Dim res As HttpWebResponse = Nothing

        Dim newUri As Uri

        Dim wpObj As New WebProxy

        Dim sProxyUrl As String

        sHtml = ""
        Dim gResStream As Stream = Nothing
        Dim readResStream As StreamReader = Nothing
        Try

            If Me.pbProxy Then
                sProxyUrl = "http://" & psPxServer & ":" & psPxPort
                ' A malformed server or port makes New Uri throw, which GetImages reports.
                newUri = New Uri(sProxyUrl)
                wpObj.Address = newUri
            End If

            wr = DirectCast(WebRequest.Create(sUrl), HttpWebRequest)
            ' TimeOut is in seconds; the default 60 becomes 60000 milliseconds.
            wr.Timeout = (piTimeOut * 1000)
            If Me.pbProxy Then
                wr.Proxy = wpObj
            End If

            ' GetResponse throws a WebException on HTTP errors and timeouts; apart from the abort
            ' case below, it propagates to GetImages.
            res = DirectCast(wr.GetResponse(), HttpWebResponse)
            If wr.HaveResponse Then
                gResStream = res.GetResponseStream()
                readResStream = New StreamReader(gResStream, pUTF8Enc)
                sHtml = readResStream.ReadToEnd()
            Else
                sHtml = ""
            End If


        Catch ex As WebException When TypeOf ex.InnerException Is ThreadAbortException
            ' Mono hands on an abort that comes during the request as a WebException. The request
            ' is abandoned so that it frees its connection for the next search, and the abort is
            ' raised again so that the search ends as a stopped one does.
            wr.Abort()
            Thread.CurrentThread.Abort()
        Finally
            ' Closed in reverse order of opening (reader, stream, then response, which releases
            ' the connection); each is guarded because an exception may come before it was
            ' created.
            If readResStream IsNot Nothing Then
                readResStream.Close()
            End If
            If gResStream IsNot Nothing Then
                gResStream.Close()
            End If
            If wr IsNot Nothing Then
                wr = Nothing
            End If
            If res IsNot Nothing Then
                res.Close()
                res = Nothing
            End If
            GC.Collect()
        End Try
        Return sHtml
    End Function
    ''' <summary>
    ''' A value below 1 sends no request, so CurrentPage becomes 0.
    ''' </summary>
    Public Property ReadImgCntMode() As Integer
        Get
            Return Me.piReadImgMode
        End Get
        Set(ByVal value As Integer)
            piReadImgMode = value
        End Set
    End Property

    ''' <summary>
    ''' Read by ReadPage on each request; when True, ProxyIP and ProxyPort must form a valid host
    ''' and port.
    ''' </summary>
    Public Property UseProxy() As Boolean
        Get
            Return Me.pbProxy
        End Get
        Set(ByVal value As Boolean)
            pbProxy = value
        End Set
    End Property

    Public Property ProxyIP() As String
        Get
            Return Me.psPxServer
        End Get
        Set(ByVal value As String)
            psPxServer = value
        End Set
    End Property

    Public Property ProxyPort() As String
        Get
            Return Me.psPxPort
        End Get
        Set(ByVal value As String)
            psPxPort = value
        End Set
    End Property

    ''' <summary>
    ''' The 1-based page whose results GetImages last returned, and the page MoveNext and MoveRev
    ''' step from.
    ''' </summary>
    Public ReadOnly Property CurrentPage() As Integer
        Get
            Return Me.piCurrentPage
        End Get
    End Property


    Public Property TimeOut() As Integer
        Get
            Return Me.piTimeOut
        End Get
        Set(ByVal value As Integer)
            Me.piTimeOut = value
        End Set
    End Property

    ''' <summary>
    ''' Whether the last page fetched had a next link; False here makes GetImages with mode 1 return
    ''' the old results.
    ''' </summary>
    Public ReadOnly Property NextData() As Boolean
        Get
            Return pbNext
        End Get
    End Property

End Class
