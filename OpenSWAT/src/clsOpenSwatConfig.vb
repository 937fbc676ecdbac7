' Holds the project's settings as public fields and stores them in a tab-separated text file,
' using reflection over those fields. Save writes an optional Msg line, then one name-tab-value
' line per public field: strings and integers in double quotes, booleans bare. Load reads such a
' file back, finding each field by name and converting the value by the field's type name.
' prjConnectionString builds the Jet connection string for the project database from
' SwatProjectFolder and SwatProjectName.
Imports System.IO
Friend Class clsOpenSwatConfig
    Public SwatProjectName As String = ""
    Public SwatProjectFolder As String = ""  'Path\Prjectname
    Public Swat2005ParamDbPath As String = ""
    Public US_SoilsDatabasePath As String = ""
    ''' <summary>
    ''' Boolean fields are saved bare as True or False and read back by matching that text.
    ''' </summary>
    Public NewProjectKey As Boolean = False
    Public WatershedDelineationKey As Boolean = False
    Public LuSoilSlopeReclassifyKey As Boolean = False
    Public HruDefKey As Boolean = False
    Public WeatherDataSetsDefined As Boolean = False
    Public USWeatherDatabaseOn As Boolean = False
    Public WeatherStationKey As Boolean = False
    Public AllTablesWrittenKey As Boolean = False

    ''' <summary>
    ''' Its type name is Shape, which Save skips and Load ignores, so this value is never written to
    ''' or read from the file.
    ''' </summary>
    Public WholeWatershedShape As MapWinGIS.Shape = Nothing
    ''' <summary>
    ''' The subbasin polygon shapefile, a full path (frmSubwatershedDefinition sets it, its id
    ''' field and StreamFileName, the stream shapefile's full path, from the map's layers).
    ''' </summary>
    Public SubWatershedFileName As String = ""
    Public SubWatershedIdFieldName As String = ""
    ''' <summary>
    ''' The default is -1. Like every Int32 field, it is saved in quotes and read back with CInt.
    ''' </summary>
    Public SubWatershedIdFieldIndex As Integer = -1
    Public StreamFileName As String = ""

    Public LUGridFilled As Boolean = False
    Public LUReclassified As Boolean = False
    Public LUClippedFileName As String = ""        'store a full path file name that has been clipped
    Public LUReclassifiedFileName As String = ""   'store full path file name
    Public LUGrdShapeName As String = ""           'store grid shape name

    Public SoilGridFilled As Boolean = False
    Public SoilClippedFileName As String = ""
    Public SoilReclassified As Boolean = False
    Public SoilReclassifiedFileName As String = ""    'As "sllu.shp"; here it is just the file name does not have path

    Public SlopeReclassified As Boolean = False

    Public DEMFolderPath As String = ""

#Region " Methods (constructors and public and private)"

    ''' <summary>
    ''' A single double-quote character. Being private, it is left out of GetFields and so never
    ''' saved.
    ''' </summary>
    Private pQuote As String = """"

    Public Function prjConnectionString() As String
        ' The data source is the project folder joined to SwatProjectName with a backslash.
        Return "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & SwatProjectFolder & "\" & SwatProjectName
    End Function

    Public Function Load(ByVal aConfigFilename As String) As Boolean
        ' Returns True after reading an existing file. When the file is missing, no field changes
        ' and the function returns its default, False.
        If File.Exists(aConfigFilename) Then
            Dim strmFileReader As New System.IO.StreamReader(aConfigFilename)
            Dim ts As System.Type = Me.GetType
            Dim sValue As String
            Dim aryValue() As String
            Dim fiTarget As System.Reflection.FieldInfo
            Dim NextValue As String

            With Me
                Do Until strmFileReader.EndOfStream
                    sValue = strmFileReader.ReadLine
                    ' Each line splits on tab: the first item is a field name (or Msg), the second
                    ' is the value.
                    aryValue = sValue.Split(vbTab)
                    If aryValue(0) = "Msg" Then
                        Debug.Print("Msg " & aryValue(1))
                    Else
                        ' GetField finds only a public field whose name matches exactly. Names
                        ' with no such field are debug-printed and skipped.
                        fiTarget = ts.GetField(aryValue(0))
                        ' Strips the first and last characters, which are the quotes Save adds;
                        ' for example, "C:\proj" becomes C:\proj. This runs for every line before
                        ' the field type is checked.
                        NextValue = aryValue(1).Substring(1, aryValue(1).Length - 2)
                        If fiTarget IsNot Nothing Then
                            Select Case fiTarget.FieldType.Name
                                Case "String"
                                    fiTarget.SetValue(Me, NextValue)

                                Case "Integer", "Int32"
                                    fiTarget.SetValue(Me, CInt(NextValue))

                                Case "Boolean"
                                    ' Booleans are matched on the unstripped value, so both the
                                    ' bare form Save writes and a single-quoted form are accepted.
                                    Select Case aryValue(1)
                                        Case "'True'", "True"
                                            fiTarget.SetValue(Me, True)
                                        Case "'False'", "False"
                                            fiTarget.SetValue(Me, False)
                                        Case Else
                                            fiTarget.SetValue(Me, aryValue(1))
                                    End Select

                                Case Else
                                    Debug.Print("Why")
                            End Select
                        Else
                            Debug.Print("NoFieldFor " & aryValue(0))
                        End If
                    End If
                Loop
            End With
            ' Closed here, so that a later Save can write the same file.
            strmFileReader.Close()
            Return True
        End If
    End Function

    Public Function Save(ByVal aConfigFilename As String, Optional ByVal aMsg As String = "") As Boolean
        ' This StreamWriter constructor creates the file or overwrites an existing one.
        Dim strmFileWriter As New System.IO.StreamWriter(aConfigFilename)
        If aMsg.Length > 0 Then
            strmFileWriter.WriteLine("Msg" & vbTab & aMsg)
        End If
        Dim ts As System.Type = Me.GetType
        Dim fi As System.Reflection.FieldInfo
        ' GetFields with no arguments returns public fields only.
        Dim aFieldList() As System.Reflection.FieldInfo = ts.GetFields
        For i As Integer = 0 To aFieldList.Length - 1
            fi = aFieldList(i)
            Select Case fi.FieldType.Name
                Case "String", "Integer", "Int32"
                    ' For example, SubWatershedIdFieldIndex is written as the name, a tab, then
                    ' "-1" in double quotes.
                    strmFileWriter.WriteLine(fi.Name & vbTab & pQuote & fi.GetValue(Me) & pQuote)
                Case "Boolean"
                    ' For example, HruDefKey is written as the name, a tab, then False with no
                    ' quotes.
                    strmFileWriter.WriteLine(fi.Name & vbTab & fi.GetValue(Me))
                ' Shape fields are skipped without a debug message.
                Case "Shape"
                Case Else
                    Debug.Print("Why")
            End Select
        Next
        strmFileWriter.Close()
    End Function 'Save

    Private Shared Function MakeLogName(ByVal aLogFileName As String) As String
        ' Adds #1, #2, and so on before the extension until no such file exists; for example,
        ' run.log becomes run#1.log, or run#2.log if run#1.log exists. The result has no directory
        ' part, so the existence check is relative to the current directory.
        Dim i As Integer = 1
        Dim l_LogExt As String = IO.Path.GetExtension(aLogFileName)
        Dim lNewName As String

        Do
            lNewName = IO.Path.GetFileNameWithoutExtension(aLogFileName) _
                     & "#" & i & l_LogExt
            i += 1
        Loop While IO.File.Exists(lNewName) = True
        Return lNewName
    End Function

#End Region

End Class
