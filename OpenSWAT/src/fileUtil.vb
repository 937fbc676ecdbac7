Module fileUtil

    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" _
                                        (ByVal nBufferLength As Integer, _
                                         ByVal lpBuffer As String) As Integer

    ''' <summary>
    ''' Returns the temp folder with its trailing backslash. On Error Resume Next means errors do
    ''' not reach the caller.
    ''' </summary>
    Public Function GetTempDirectory() As String
        ' ********************************************************************
        ' DESCRIPTION: Uses a DLL call to return the Temp directory
        ' Example- C:\WINDOWS\Temp\
        ' ********************************************************************
        On Error Resume Next
        Dim sBuff As String 'Conataining string while getting temp dir
        Dim iRet As Short


        ' The API writes the path into this 255-character buffer and ends it with a null
        ' character.
        sBuff = Space(255)
        iRet = GetTempPath(Len(sBuff), sBuff)
        GetTempDirectory = ReturnWOTrails(sBuff)
    End Function

    'Used in Getting Temp Dir
    Private Function ReturnWOTrails(ByRef sString As String) As String
        ' **************************************************************
        ' DESCRIPTION: Uses String functions to return a string with no
        ' DESCRIPTION: trailing characters.
        ' **************************************************************
        On Error GoTo ReturnWOEndNull_ERR

        Dim I As Short
        Dim sChar As String
        Dim iLen As Short

        iLen = Len(sString)
        ' Cuts at the first null, so "C:\WINDOWS\Temp\" followed by a null and padding returns
        ' "C:\WINDOWS\Temp\". If no null is found, the result is Nothing.
        For I = 1 To iLen
            sChar = Mid(sString, I, 1)
            If sChar = vbNullChar Then
                ReturnWOTrails = Mid(sString, 1, I - 1)
                Exit Function
            End If
        Next

        Exit Function
ReturnWOEndNull_ERR:
        ' This stops only in debug builds. Release builds return Nothing without notice.
        System.Diagnostics.Debug.Assert(False)
        System.Diagnostics.Debug.WriteLine("ReturnWOEndNull_ERR: " & Err.Description)

    End Function

End Module
