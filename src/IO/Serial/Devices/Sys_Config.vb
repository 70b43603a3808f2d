' Keeps the program's system settings as one XML-backed record in ConfigRow and makes sure a
' usable record exists at startup. The XMLTable base class does the file work; PutRecord,
' InsertRecord and DeleteAll each pass ConfigRow to it. initialize picks a path: with no file it
' writes defaults; with a readable file it keeps the stored row; with an unreadable file it
' inserts defaults. Callers should run initialize before reading ConfigRow or copying it out with
' copyRow.
Imports System.IO
Namespace IO.Serial.Devices
Public Class Sys_Config
    Inherits XMLTable


    Public Path As String = Nothing
    Public Structure Config_Type
        Dim Sys_Config_ID As Integer 'unique id
        Dim DBDirectory As String
        Dim DBFileName As String
        Dim BTReader As Boolean
        Dim BTScales As Boolean
        Dim BTScalesPort As Integer
        Dim BTReaderPort As Integer
        Dim AutoSIP As Boolean
        Dim AutoTag As Boolean
        Dim COMMVerbose As Boolean
    End Structure

    ''' <summary>
    ''' Filled by readConfig or defaultSettings, and read by every record method below, so it must
    ''' be loaded before PutRecord, InsertRecord or copyRow is used.
    ''' </summary>
    Public ConfigRow As Config_Type = Nothing

    Public Sub New()
        Me.New(globals.getExecutableFolderPath() & "config.xml")
    End Sub

    Public Sub New(ByVal xmlfile As String)
        MyBase.new(xmlfile)
        Path = xmlfile
    End Sub

    Public Overloads Function PutRecord() As Boolean
        ' Sys_Config_ID is the record key, and defaultSettings always sets it to 1.
        Return MyBase.PutRecord(ConfigRow, ConfigRow.Sys_Config_ID)
    End Function

    Public Overloads Function InsertRecord() As Boolean
        Return MyBase.InsertRecord(ConfigRow)
    End Function

    Public Overloads Function DeleteAll() As Boolean
        Return MyBase.DeleteAll(ConfigRow)
    End Function

    Public Sub copyRow(ByRef dest As Config_Type)
        dest.AutoSIP = ConfigRow.AutoSIP
        dest.AutoTag = ConfigRow.AutoTag
        dest.BTReader = ConfigRow.BTReader
        dest.BTReaderPort = ConfigRow.BTReaderPort
        dest.BTScales = ConfigRow.BTScales
        dest.BTScalesPort = ConfigRow.BTScalesPort
        dest.COMMVerbose = ConfigRow.COMMVerbose
        dest.DBDirectory = ConfigRow.DBDirectory
        dest.DBFileName = ConfigRow.DBFileName
        dest.Sys_Config_ID = ConfigRow.Sys_Config_ID
    End Sub

    Public Function readConfig() As Boolean
        Try
            ' Loads the last stored record into ConfigRow. Any exception is logged through
            ' globals.errormsg and reported as False.
            If GetLastRecord(ConfigRow) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Dim msg As String = Me.GetType().Name & ".ReadConfig: " + ControlChars.NewLine
            globals.errormsg(msg & ex.ToString())
            Return False
        End Try
    End Function


    Public Function initialize(ByVal dbname As String) As Boolean
        If Not File.Exists(Path) Then
            defaultSettings(dbname)
            Me.DeleteAll()
            Return Me.InsertRecord()
        Else
            If Me.readConfig() Then

                ' DBDirectory ends with "\", so the two fields join into a full path. With dbname
                ' "stock", a missing database becomes "<storage>\stock.sdf" and is saved over the
                ' stored row.
                If Not File.Exists(ConfigRow.DBDirectory & ConfigRow.DBFileName) Then
                    ConfigRow.DBFileName = dbname & ".sdf"
                    ConfigRow.DBDirectory = globals.getAppStorageFolderPath() & "\"
                    Return Me.PutRecord()
                End If
                Return True

            Else
                ' Unlike the no-file branch, no DeleteAll runs first, so existing records stay in
                ' place.
                defaultSettings(dbname)
                Return Me.InsertRecord()
            End If
        End If
    End Function

    Private Sub defaultSettings(ByVal dbname As String)
        ConfigRow.Sys_Config_ID = 1
        ConfigRow.DBFileName = dbname & ".sdf"
        ConfigRow.DBDirectory = globals.getAppStorageFolderPath() & "\"
        ConfigRow.AutoSIP = True
        ConfigRow.AutoTag = True
        ConfigRow.COMMVerbose = False
        ConfigRow.BTReader = False
        ConfigRow.BTScales = False
        ConfigRow.BTReaderPort = 8
        ConfigRow.BTScalesPort = 8
    End Sub
End Class
End Namespace
