' Keeps one search's results as three parallel arrays (thumbnail, full image and referring page
' URLs) that share one index, with piImgCnt as their length; ReSet empties them and AddImage
' appends to all three at once.
Imports System.Drawing

Public Class ImageBox
    '画像自体のイメージ
    Protected pImage() As Image
    '画像URL
    Protected psSmallImage() As String
    Protected psLargeImage() As String
    Protected psPage() As String


    '画像のカウント(1から始まる)
    Protected piImgCnt As Integer
    Public Sub New()
        ReSet()
    End Sub
    Public Sub ReSet()
        Try
            piImgCnt = 0
            psSmallImage = Nothing
            psLargeImage = Nothing
            psPage = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Grows each array by one with ReDim Preserve and writes the new entry into the last slot, so
    ''' after three calls piImgCnt is 3 and the entries sit at indices 0 to 2.
    ''' </summary>
    Public Sub AddImage(ByVal sSI As String, ByVal sLI As String, ByVal sPage As String)
        piImgCnt += 1
        ReDim Preserve psSmallImage(piImgCnt - 1)
        ReDim Preserve psLargeImage(piImgCnt - 1)
        ReDim Preserve psPage(piImgCnt - 1)
        psSmallImage(piImgCnt - 1) = sSI
        psLargeImage(piImgCnt - 1) = sLI
        psPage(piImgCnt - 1) = sPage



    End Sub
    ''' <summary>
    ''' Default property, so box(i) returns the thumbnail URL; valid indices run from 0 to ImgCount
    ''' - 1.
    ''' </summary>
    Default Public ReadOnly Property SIURL(ByVal iIndex As Integer) As String
        Get
            Return psSmallImage(iIndex)
        End Get
    End Property
    Public ReadOnly Property LIURL(ByVal iIndex As Integer) As String
        Get
            Return psLargeImage(iIndex)
        End Get
    End Property
    Public ReadOnly Property PageURL(ByVal iIndex As Integer) As String
        Get
            Return psPage(iIndex)
        End Get
    End Property
    Public ReadOnly Property ImgCount() As Integer
        Get
            Return piImgCnt
        End Get
    End Property

End Class
