' Gathers program-wide state: a message-box title, counters and flags, settings file paths, the
' search options structure and the Windows INI file functions. Reads pass the Unicode API a
' StringBuilder whose capacity goes in nSize, while writes are marshalled as ANSI by the DllImport
' default. Src_Google reads the filter and page fields of gstOptionInf on each request.
Imports System.Runtime.InteropServices

Module Module1
    Public Const gCon_MsgTitle As String = "Life シリーズ "
    Public giImgCnt As Integer
    Public giStatus As Integer

    Public gsAppPath As String
    Public gsINIFilePath As String
    Public Const INI_FILE As String = "set.ini"
    Public Const DEF_KEY_DATA As String = "NON"

    Public giLoadFlg As Integer

    Public clComm As New Comm


    Public gstOptionInf As stOptionInf
    ''' <summary>
    ''' In iSizeMode, iFileType and iFileKind, 0 adds no filter and 1 to 3 pick the filter
    ''' Src_Google appends to the URL; iSiteiPage is the page loaded when GetImages runs with mode
    ''' 3.
    ''' </summary>
    Public Structure stOptionInf
        Dim iSizeMode As Integer
        Dim iFileType As Integer
        Dim iFileKind As Integer
        Dim bPageSitei As Boolean
        Dim iSiteiPage As Integer
        Dim iDspKensu As Integer
        Dim bProxyFlg As Boolean
        Dim sIp As String
        Dim sPort As String

        Dim bTreeFlg As Boolean
        Dim iTreeWidth As Integer
        Dim iTimeOut As Integer


    End Structure

    
    Public gbReLoadFlg As Boolean = False


#Region " iniファイルの操作(WindowsAPI)"

    'iniファイルから指定した項目の値を読み込む
    Declare Unicode Function GetPrivateProfileString Lib "kernel32" _
                                        (ByVal lpApplicationName As String, _
                                         ByVal lpKeyName As String, _
                                         ByVal lpDefault As String, _
                                         ByVal lpReturnedString As System.Text.StringBuilder, _
                                         ByVal nSize As UInt32, _
                                         ByVal lpFileName As String) As UInt32
    'iniファイルへ書き込む
    <DllImport("kernel32.dll", EntryPoint:="WritePrivateProfileString")> _
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, _
                                         ByVal lpKeyName As String, _
                                         ByVal lpString As String, _
                                         ByVal lpFilename As String) As Boolean
    End Function
#End Region
End Module
