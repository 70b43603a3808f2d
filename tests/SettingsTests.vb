Imports dalritix.IO.Serial.Devices

Public Class SettingsTests

    ''' <summary>
    ''' BTScales, AutoSIP and COMMVerbose are left False, so tests can pick them as fields that
    ''' differ from the stored row.
    ''' </summary>
    Private Shared Function NewConfig(dir As String) As Sys_Config
        Dim cfg As New Sys_Config(Path.Combine(dir, "config.xml"))
        With cfg.ConfigRow
            .Sys_Config_ID = 1
            .DBDirectory = "/data"
            .DBFileName = "herd.sdf"
            .BTReader = True
            .BTReaderPort = 7
            .BTScalesPort = 8
            .AutoTag = True
        End With
        Return cfg
    End Function

    Private Shared Function TempDir() As String
        ' A new directory named from a GUID gives each test its own config.xml.
        Dim d As String = Path.Combine(Path.GetTempPath(), "dalritix-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub RecordsAreInsertedReadChangedAndDeleted()
        Dim dir As String = TempDir()
        Dim cfg As Sys_Config = NewConfig(dir)
        Assert.True(cfg.InsertRecord())

        ' A second instance on the same file reads back what the first inserted.
        Dim again As New Sys_Config(Path.Combine(dir, "config.xml"))
        Assert.True(again.readConfig())
        Assert.Equal(7, again.ConfigRow.BTReaderPort)
        Assert.True(again.ConfigRow.BTReader)
        ' BTScales was never set, so it comes back False.
        Assert.False(again.ConfigRow.BTScales)
        Assert.Equal("herd.sdf", again.ConfigRow.DBFileName)

        again.ConfigRow.BTReaderPort = 9
        Assert.True(again.PutRecord())
        Dim row As Sys_Config.Config_Type = Nothing
        ' The first instance sees the change made through the second, so records are read from the
        ' file, not from a copy held by the instance.
        Assert.True(cfg.GetRecord(row, 1))
        Assert.Equal(9, row.BTReaderPort)
        Assert.True(row.AutoTag)
        ' Config_Type is a value type: Nothing gives a zeroed row that the calls below fill in.
        Dim found As Sys_Config.Config_Type = Nothing
        ' Only BTReaderPort is set, and its value of 9 matches the stored row. FindRecord then
        ' copies the whole row into found.
        found.BTReaderPort = 9
        Assert.True(cfg.FindRecord(found))
        Assert.Equal("/data", found.DBDirectory)
        ' Only the file name can match here: every value field differs from the stored row.
        Dim byName As Sys_Config.Config_Type = Nothing
        byName.Sys_Config_ID = 5
        byName.BTScales = True
        byName.AutoSIP = True
        byName.COMMVerbose = True
        byName.DBFileName = "herd.sdf"
        Assert.True(cfg.FindRecord(byName))
        Assert.Equal(9, byName.BTReaderPort)

        Assert.True(cfg.DeleteRecord(1))
        ' Deleting the last row leaves the DataSet with no table at all, not with an empty one.
        Assert.Equal(0, cfg.GetDS().Tables.Count)
    End Sub

    <Fact>
    Public Sub ExportedCsvImportsBackIntoAnEmptiedTable()
        Dim dir As String = TempDir()
        Dim cfg As Sys_Config = NewConfig(dir)
        cfg.InsertRecord()
        ' ConfigRow is reused with a new id and port, so the second InsertRecord adds a second
        ' row.
        cfg.ConfigRow.Sys_Config_ID = 2
        cfg.ConfigRow.BTReaderPort = 5
        cfg.InsertRecord()
        Assert.Equal(2, cfg.GetDS().Tables("Sys_Config").Rows.Count)
        Assert.True(cfg.ExportCSV(dir, cfg.ConfigRow))
        ' Once every row is gone, readConfig has nothing to load and returns False.
        Assert.True(cfg.DeleteAll())
        Assert.Equal(0, cfg.GetDS().Tables.Count)
        Assert.False(cfg.readConfig())

        ' The import restores both exported rows. readConfig then loads row 2, not row 1.
        Assert.True(cfg.ImportCSV(dir, cfg.ConfigRow))
        Dim row As Sys_Config.Config_Type = Nothing
        Assert.True(cfg.GetRecord(row, 1))
        Assert.Equal(7, row.BTReaderPort)
        Assert.True(cfg.readConfig())
        Assert.Equal(2, cfg.ConfigRow.Sys_Config_ID)
        Assert.Equal(5, cfg.ConfigRow.BTReaderPort)
        Assert.Equal("/data", cfg.ConfigRow.DBDirectory)

        Assert.True(cfg.DeleteRecord(2))
        ' The remaining row is removed by its contents rather than by its id.
        Assert.True(cfg.Delete(row))
        Assert.Equal(0, cfg.GetDS().Tables.Count)
    End Sub

    <Fact>
    Public Sub ColumnsThatHeldOnlyNullsAreFilledByName()
        Dim dir As String = TempDir()
        Dim cfg As Sys_Config = NewConfig(dir)
        ' Row 1 is stored with no directory. The PutRecord below must still fill that column by
        ' name, and row 2 must get its own value.
        cfg.ConfigRow.DBDirectory = Nothing
        Assert.True(cfg.InsertRecord())
        cfg.ConfigRow.DBDirectory = "/one"
        Assert.True(cfg.PutRecord())
        cfg.ConfigRow.Sys_Config_ID = 2
        cfg.ConfigRow.DBDirectory = "/two"
        Assert.True(cfg.InsertRecord())

        Dim row As Sys_Config.Config_Type = Nothing
        Assert.True(cfg.GetRecord(row, 1))
        Assert.Equal("/one", row.DBDirectory)
        Assert.True(cfg.GetRecord(row, 2))
        Assert.Equal("/two", row.DBDirectory)
        Assert.Equal("herd.sdf", row.DBFileName)
        Assert.Equal(7, row.BTReaderPort)
    End Sub

    <Fact>
    Public Sub RowsBeforeTheLastAreDeleted()
        Dim dir As String = TempDir()
        Dim cfg As Sys_Config = NewConfig(dir)
        Dim second As Sys_Config.Config_Type = Nothing
        ' Rows 2 and 3 differ in every value field, as Delete matches on any one field.
        For id As Integer = 1 To 3
            With cfg.ConfigRow
                .Sys_Config_ID = id
                .BTReaderPort = id
                .BTScalesPort = id
                ' Rows 1 and 2 share True for BTReader and AutoTag, while row 3 flips every
                ' boolean.
                .BTReader = id <> 3
                .AutoTag = id <> 3
                .BTScales = id = 3
                .AutoSIP = id = 3
                .COMMVerbose = id = 3
            End With
            Assert.True(cfg.InsertRecord())
            ' ConfigRow is copied by value here, so second keeps row 2's fields after the loop
            ' changes ConfigRow.
            If id = 2 Then second = cfg.ConfigRow
        Next
        ' Every row holds the same directory and file name, so clearing them in second leaves only
        ' row 2's ports and booleans to match, and row 3 has none of those values.
        second.DBDirectory = Nothing
        second.DBFileName = Nothing

        Assert.True(cfg.DeleteRecord(1))
        Assert.True(cfg.Delete(second))
        Dim rows As DataRowCollection = cfg.GetDS().Tables("Sys_Config").Rows
        Assert.Equal(1, rows.Count)
        ' The id comes back as the string "3", so the stored column holds it as text.
        Assert.Equal("3", rows(0)("Sys_Config_ID"))
    End Sub

End Class
