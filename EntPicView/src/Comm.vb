''' <summary>
''' Reads and writes the settings file gsINIFilePath through the INI calls declared in Module1.
''' </summary>
Public Class Comm

    ''' <summary>
    ''' Returns the value of the key, or DEF_KEY_DATA when the file, the section or the key is
    ''' missing.
    ''' </summary>
    Public Function GetIniData(ByVal sSection As String, ByVal sKey As String) As String
        Dim sbData As New System.Text.StringBuilder(1024)

        GetPrivateProfileString(sSection, sKey, DEF_KEY_DATA, sbData, CUInt(sbData.Capacity), gsINIFilePath)
        Return sbData.ToString
    End Function

    ''' <summary>
    ''' Stores the value under the key and returns whether that worked.
    ''' </summary>
    Public Function SetIniString(ByVal sSection As String, ByVal sKey As String, ByVal sData As String) As Boolean
        Return WritePrivateProfileString(sSection, sKey, sData, gsINIFilePath)
    End Function

End Class
