' Shows a vertically scrolling grid of square thumbnail cells and lets the user select one by
' clicking. AddItem scales each image to a stored Bitmap and appends it, with its file name, to
' two parallel lists; CondChgRowsCols then derives the column count, cell size and scroll height
' from the client width. OnPaint draws only the rows inside the clip rectangle, and the selected
' cell gets a blue frame. AddItem_Bach loads image files on a background thread and hands each one
' to AddItem on the UI thread through Invoke.
Imports System.IO
Imports System.Threading
Public Class Ent_PicPanel

#Region ""
    ''' <summary>
    ''' Parallel to pFileNmLst: entry i in both lists belongs to the same thumbnail. AddItem and
    ''' Clear change both together.
    ''' </summary>
    Private parImageLst As New ArrayList
    Private pFileNmLst As New ArrayList
    ''' <summary>
    ''' piImgSize drives the layout, while piBmpSize is what ImgSize returns; the ImgSize setter
    ''' keeps the two equal.
    ''' </summary>
    Private piImgSize As Integer
    Private piBmpSize As Integer
    Private piMargin As Integer
    ''' <summary>
    ''' Side length in pixels of a square cell, so cells stretch to fill the client width exactly.
    ''' </summary>
    Private piPtSize As Integer
    Private piCols As Integer
    Private piRows As Integer
    ''' <summary>
    ''' -1 means no selection; this is the state after construction and after Clear.
    ''' </summary>
    Private piIndex As Integer
    Private pPnframePen As Pen
    Private pPnframeNActPen As Pen
    Private pbDragFlg As Boolean

    Private TrdRecv_Bach As Thread
    Private psFilePath_Bach() As String
    Private psFileType_Bach() As String

    ''' <summary>
    ''' Long-side length of thumbnails created from now on; changing it does not rescale thumbnails
    ''' already stored.
    ''' </summary>
    Private pCreateImgSize As Integer

    Public Delegate Sub AddImageDelegate(ByVal oImg As Image, ByVal sFileNm As String)

#End Region

#Region " "

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Double buffering with owner painting keeps the grid from flickering while scrolling.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        Me.BackColor = Color.LightGray
        pPnframePen = New Pen(Color.Blue, 2.0F)
        pPnframeNActPen = New Pen(Color.Gray, 0.5F)
        piBmpSize = 160
        piImgSize = 160

        pCreateImgSize = 160

        piIndex = -1
        piMargin = 4

        ' With a zero-width client area this exits early, so layout is first computed on the first
        ' resize or add.
        Call CondChgRowsCols()

    End Sub

#End Region

#Region ""

    ''' <summary>
    ''' Worked example: width 500, piImgSize 160, margin 4 gives 500 \ 168 = 2 columns and piPtSize
    ''' 250; with 5 images that is 2 rows plus 1 for the remainder, 3 in all, so the scroll height
    ''' is 751.
    ''' </summary>
    Private Sub CondChgRowsCols()
        Dim oSize As Size
        oSize = Me.ClientSize
        If oSize.Width <= 0 Then Exit Sub
        piCols = Me.ClientSize.Width \ (piImgSize + piMargin * 2)
        If piCols = 0 Then piCols = 1
        piPtSize = Me.ClientSize.Width \ piCols
        piRows = parImageLst.Count \ piCols
        If parImageLst.Count Mod piCols > 0 Then piRows += 1
        Me.AutoScrollMinSize = New Size(0, piRows * piPtSize + 1)
    End Sub

    ''' <summary>
    ''' Scales uniformly by the smaller ratio and centers the result in the w by h box. For example,
    ''' 200x100 into 152x152 gives ratio 0.76, so the image is 152x76 and is drawn 38 pixels down.
    ''' </summary>
    Private Sub DrawPic(ByVal g As Graphics, ByVal image As System.Drawing.Image, ByVal x As Integer, ByVal y As Integer, _
    ByVal w As Integer, ByVal h As Integer, ByVal sFileNm As String)

        Dim dblWidthRatio As Double
        Dim dblHeightRatio As Double
        dblWidthRatio = w / image.Width
        dblHeightRatio = h / image.Height
        Dim dblRatio As Double = Math.Min(dblWidthRatio, dblHeightRatio)

        Dim iWidth As Integer
        Dim iHeight As Integer
        ' Assigning a Double to an Integer rounds to the nearest whole number.
        iWidth = (image.Width * dblRatio)
        iHeight = (image.Height * dblRatio)
        g.DrawImage(image, x + (w - iWidth) \ 2, y + (h - iHeight) \ 2, iWidth, iHeight)

    End Sub
    ''' <summary>
    ''' iDelflg 1 draws the unselected look: a 2-pixel pen in the back color covers any earlier blue
    ''' frame, then a thin gray outline is drawn. Any other value draws the 2-pixel blue selection
    ''' frame.
    ''' </summary>
    Private Sub RectangleFrame(ByVal grapOb As Graphics, ByVal iXSize As Integer, ByVal iYSize As Integer, ByVal iSize As Integer, ByVal iDelflg As Integer)

        If iDelflg = 1 Then
            pPnframeNActPen = New Pen(Me.BackColor, 2.0F)
            grapOb.DrawRectangle(pPnframeNActPen, iXSize + 1, iYSize + 1, iSize - 3, iSize - 3)
            pPnframeNActPen.Dispose()
            pPnframeNActPen = New Pen(Color.Gray, 0.5F)
            grapOb.DrawRectangle(pPnframeNActPen, iXSize + 1, iYSize + 1, iSize - 3, iSize - 3)
            pPnframeNActPen.Dispose()
        Else
            grapOb.DrawRectangle(pPnframePen, iXSize + 1, iYSize + 1, iSize - 2, iSize - 2)
        End If

    End Sub
    ''' <summary>
    ''' AutoScrollPosition.Y is zero or negative, so adding it moves the cell from content
    ''' coordinates into client coordinates.
    ''' </summary>
    Private Sub DrawFrame(ByVal grapOb As Graphics, ByVal index As Integer, ByVal draw As Boolean)

        Dim x, y As Integer
        x = index Mod piCols
        y = index \ piCols

        If Not draw Then
            Me.RectangleFrame(grapOb, x * piPtSize, y * piPtSize + Me.AutoScrollPosition.Y, piPtSize, 1)
        Else
            Me.RectangleFrame(grapOb, x * piPtSize, y * piPtSize + Me.AutoScrollPosition.Y, piPtSize, 0)
        End If

    End Sub
    ''' <summary>
    ''' The image box is piImgSize minus both margins and is centered in the cell. With piPtSize
    ''' 250, piImgSize 160 and margin 4, the offset is 45 + 4 = 49 and the box is 152, giving 49 +
    ''' 152 + 49 = 250.
    ''' </summary>
    Private Sub ImageDRW(ByVal grapSm As Graphics, ByVal iIndex As Integer, ByVal iMode As Integer)

        Dim x, y As Integer

        x = iIndex Mod piCols
        y = iIndex \ piCols

        Me.DrawPic(grapSm, parImageLst.Item(iIndex), x * piPtSize + (piPtSize - piImgSize) \ 2 + piMargin, _
                   y * piPtSize + (piPtSize - piImgSize) \ 2 + piMargin + Me.AutoScrollPosition.Y, piImgSize - piMargin * 2, piImgSize - piMargin * 2, pFileNmLst.Item(iIndex))

        If iMode = 0 Then
            Call DrawFrame(grapSm, iIndex, False)
        Else
            Call DrawFrame(grapSm, iIndex, True)
        End If

    End Sub

    ''' <summary>
    ''' Target of AddImageDelegate, so it runs on the UI thread.
    ''' </summary>
    Private Sub AddPictImage(ByVal img As Image, ByVal sFileName As String)
        Try
            Me.AddItem(img, sFileName)
        Catch ex As Exception
            MsgBox("CTL_AddPictImage:" & ex.Message)
        End Try
    End Sub
#End Region

#Region "  Private"

    ''' <summary>
    ''' Runs on TrdRecv_Bach. Invoke waits until AddItem has made its own scaled Bitmap, so the
    ''' full-size image can be disposed right after it returns.
    ''' </summary>
    Private Sub AddImage_Bach_Thread()
        Dim iCnt As Integer
        Dim img As Image
        Dim iIdx As Integer
        Dim sFN As String

        Dim asyncAddImage As New AddImageDelegate(AddressOf AddPictImage)

        Try
            For iCnt = 0 To psFilePath_Bach.Length - 1
                ' A file that is not a readable image is reported and skipped; the rest still load.
                Try
                    img = Image.FromFile(psFilePath_Bach(iCnt))
                Catch ex As Exception When Not TypeOf ex Is ThreadAbortException
                    MsgBox(ex.Message)
                    Continue For
                End Try
                sFN = ""
                ' Only the part after the last directory separator is stored, so SelectedFielPath
                ' returns a bare file name, or an empty one when there is no separator.
                iIdx = psFilePath_Bach(iCnt).LastIndexOf(Path.DirectorySeparatorChar, psFilePath_Bach(iCnt).Length - 1)
                If iIdx <> -1 Then
                    sFN = psFilePath_Bach(iCnt).Substring(iIdx + 1)
                End If
                ' Control members must be used on the UI thread, so the add is marshaled there
                ' synchronously.
                Me.Invoke(asyncAddImage, New Object() {img, sFN})

                img.Dispose()
                GC.Collect()
            Next
        Catch tae As System.Threading.ThreadAbortException
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

#Region "  Public"
    ''' <summary>
    ''' Affects only images added after the call.
    ''' </summary>
    Public Sub Initial(ByVal iSize As Integer)

        pCreateImgSize = iSize

    End Sub
    ''' <summary>
    ''' Scales the long side to pCreateImgSize and keeps the aspect ratio. A 640x480 image becomes
    ''' 160x120 (160*480\640). A square image takes the Else branch. A very thin 1000x1 image would
    ''' give 0, which is raised to 1.
    ''' </summary>
    Public Sub AddItem(ByVal imItem As System.Drawing.Image, ByVal sFileName As String)

        Dim imgTmp As Bitmap
        Dim iHeight, iWidht As Integer
        Dim iAXSize As Integer = 0
        Try
            iWidht = imItem.Width
            iHeight = imItem.Height
            If iWidht > iHeight Then
                iAXSize = (pCreateImgSize * iHeight) \ iWidht
                If iAXSize <= 0 Then iAXSize = 1
                imgTmp = New System.Drawing.Bitmap(imItem, pCreateImgSize, iAXSize)
            Else
                iAXSize = (pCreateImgSize * iWidht) \ iHeight
                If iAXSize <= 0 Then iAXSize = 1
                imgTmp = New System.Drawing.Bitmap(imItem, iAXSize, pCreateImgSize)
            End If
            Me.parImageLst.Add(imgTmp)
            Me.pFileNmLst.Add(sFileName)
            Call CondChgRowsCols()
            ' Only the new cell is drawn straight onto the control, with a gray frame, instead of
            ' repainting the whole control.
            Dim oGraphics As Graphics = Me.CreateGraphics()
            Call ImageDRW(oGraphics, parImageLst.Count - 1, 0)
            oGraphics.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message & "sFileName:" & sFileName & " iHeight:" & iHeight.ToString & " iWidht:" & iWidht.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Stops any running batch, keeps the entries that are not directories, and starts a background
    ''' thread for them. If GetAttr throws, for example on a path that does not exist, the error is
    ''' shown and no thread is started.
    ''' </summary>
    Public Sub AddItem_Bach(ByVal sFileName() As String)
        Dim iCnt1 As Integer
        Dim iCnt2 As Integer
        Dim pfa As FileAttribute

        Try
            ' On the first call the thread is Nothing and the exception is ignored; images already
            ' added stay in the panel. The old thread is waited for, as it reads psFilePath_Bach.
            TrdRecv_Bach.Abort()
            TrdRecv_Bach.Join()
        Catch ex As Exception

        End Try

        Try
            TrdRecv_Bach = Nothing
        Catch ex As Exception
        End Try

        GC.Collect()

        Try
            iCnt2 = 0
            ' Grows one element per kept file; if no files are kept, the array stays empty and the
            ' thread loop runs zero times.
            psFilePath_Bach = New String() {}
            For iCnt1 = 0 To sFileName.Length - 1
                pfa = GetAttr(sFileName(iCnt1))
                If (pfa And FileAttribute.Directory) <> FileAttribute.Directory Then
                    ReDim Preserve psFilePath_Bach(iCnt2)
                    psFilePath_Bach(iCnt2) = sFileName(iCnt1)
                    iCnt2 = iCnt2 + 1
                End If
            Next
            TrdRecv_Bach = New Thread(AddressOf AddImage_Bach_Thread)
            TrdRecv_Bach.Name = "C_Bach"
            ' A background thread does not keep the process alive on exit.
            TrdRecv_Bach.IsBackground = True
            TrdRecv_Bach.Start()
        Catch ex As Exception
            MsgBox("[Ent_PicPanel_AddItem_Bach]:" & ex.Message, MsgBoxStyle.Critical, "Ent_PicPanel")
        Finally
            pfa = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' The abort attempt is ignored when no batch thread exists. The stored thumbnails are disposed
    ''' before the lists are emptied, and the layout then shrinks to zero rows.
    ''' </summary>
    Public Sub Clear()
        Try
            TrdRecv_Bach.Abort()
        Catch ex As Exception

        End Try
        Dim img As Image
        For Each img In parImageLst
            img.Dispose()
        Next

        parImageLst.Clear()
        pFileNmLst.Clear()
        piIndex = -1

        Call CondChgRowsCols()
        Invalidate()
    End Sub

#End Region

#Region "  Property"

    ''' <summary>
    ''' The setter changes only the cell layout; stored thumbnails keep their size and DrawPic
    ''' scales them into the new box. With an empty list, layout waits for the next add or resize.
    ''' </summary>
    Public Property ImgSize() As Integer
        Get
            Return piBmpSize
        End Get
        Set(ByVal Value As Integer)
            piBmpSize = Value
            piImgSize = piBmpSize
            If parImageLst.Count = 0 Then Exit Property
            Call CondChgRowsCols()
            Invalidate()
        End Set
    End Property

    Public Property BGColor() As System.Drawing.Color
        Get
            Return BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            BackColor = Value
        End Set
    End Property

    Public ReadOnly Property SelectedIndex() As Integer
        Get
            Return piIndex
        End Get
    End Property

    Public ReadOnly Property SelectedFielPath() As String
        Get
            If piIndex <> -1 Then
                Return pFileNmLst.Item(piIndex)
            End If
            Return ""
        End Get
    End Property

#End Region

#Region ""

    ''' <summary>
    ''' The scroll offset is subtracted to get a content coordinate. With piPtSize 250, 2 columns
    ''' and scroll -400, a click at (300, 100) gives column 1, row 500 \ 250 = 2, index 5. A click
    ''' past the last image leaves the selection unchanged and skips the base handler.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim x As Integer = e.X \ piPtSize

        Dim y As Integer = (e.Y - Me.AutoScrollPosition.Y) \ piPtSize
        Dim index As Integer = y * piCols + x
        If index > parImageLst.Count - 1 Then Exit Sub
        piIndex = index
        ' Refresh repaints right away, so the old frame turns gray and the new one turns blue.
        Me.Refresh()

        MyBase.OnMouseDown(e)

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim i As Integer

        ' Converts the clip rectangle into the first and last content rows it touches. The +1 on
        ' iLine2 covers a partly visible last row.
        Dim iLine1 As Integer = ((0 - Me.AutoScrollPosition.Y) + e.ClipRectangle.Y) \ piPtSize
        Dim iLine2 As Integer = ((0 - Me.AutoScrollPosition.Y) + e.ClipRectangle.Y + e.ClipRectangle.Height) \ piPtSize + 1

        ' Math.Min stops at the last image when the final row is not full.
        For i = iLine1 * piCols To Math.Min(iLine2 * piCols, parImageLst.Count) - 1
            If i = piIndex Then
                Me.ImageDRW(e.Graphics, i, 1)                'draw
            Else
                Me.ImageDRW(e.Graphics, i, 0)              'Undraw
            End If
        Next

        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' The column count and cell size depend on the width, so every resize redoes the layout and
    ''' repaints.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        Call CondChgRowsCols()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Frees the thumbnails and both pens. Each step has its own Try, so a failure in one step does
    ''' not skip the later ones.
    ''' </summary>
    Private Sub Ent_PicPanel_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try
            For Each img As Image In parImageLst
                img.Dispose()
            Next
            parImageLst.Clear()
        Catch ex As Exception

        End Try

        Try
            parImageLst = Nothing
        Catch ex As Exception

        End Try

        Try
            pFileNmLst.Clear()
        Catch ex As Exception

        End Try

        Try
            pFileNmLst = Nothing
        Catch ex As Exception

        End Try

        Try
            pPnframePen.Dispose()
        Catch ex As Exception

        End Try

        Try
            pPnframePen = Nothing
        Catch ex As Exception

        End Try

        Try
            pPnframeNActPen.Dispose()
        Catch ex As Exception

        End Try

        Try
            pPnframeNActPen = Nothing
        Catch ex As Exception

        End Try

        GC.Collect()

    End Sub

    ''' <summary>
    ''' Adds nothing to the base double-click handling.
    ''' </summary>
    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)

    End Sub
#End Region

End Class
