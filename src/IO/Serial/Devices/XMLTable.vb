Imports System.Data
Imports System.IO

Namespace IO.Serial.Devices

''' <summary>
''' One table per XML file at _XMLPath. Rows are structures whose public fields map to columns by
''' name. The table and DataSet are named after the runtime type, so a subclass name selects its
''' table.
''' </summary>
Public Class XMLTable

    'Members
    Private _XMLPath As String = Nothing
    ''' <summary>
    ''' Set from the runtime type, so a subclass gets its own table name, export file name and index
    ''' column.
    ''' </summary>
    Public ClassName As String = Nothing
    Public ErrMsg As String = Nothing
    ''' <summary>
    ''' Must be the same when exporting and importing, since the header and rows are built and split
    ''' with it.
    ''' </summary>
    Public CSVSeperator As String = ","

    '
    ' Class Name: XMLTable
    ' Module: dbTable
    ' Description: Initializes tables
    ' Dependacies: Newly created module
    '
    '
    ' Changes:
    ' when       why
    ' ----       ---
    ' 12/8/04    Updated return types on all functions
    '

    Public Sub New(ByVal XMLPath As String)

        _XMLPath = XMLPath
        ClassName = Me.GetType.Name

    End Sub
    '
    '
    ' Function Name: TableIndex
    ' Module: dbTable
    ' Description: Returns the Tables unique primary index
    '
    Public Function TableIndex() As String

        ' Primary key column name, e.g. class Sensor gives Sensor_ID. Row types must have a field
        ' with this name for GetRecord, PutRecord and DeleteRecord.
        Return ClassName & "_ID"

    End Function
    '
    '
    ' Function Name: GetEmptyDS
    ' Module: dbTable
    ' Description: Creates a table and dataset object then adds the columns to the dataset,
    '              but does not add anything from a query - ie. the ds is empty
    ' Dependacies: Child functions
    '
    Public Function GetEmptyDS(ByRef Row As ValueType) As DataSet

        Dim FuncName As String = ClassName & ".GetDS"

        Try

            Dim myDataSet As New DataSet(ClassName)
            Dim myTable As New DataTable(ClassName)

            myDataSet = DSAddCols(Row, myTable, myDataSet)

            Return myDataSet

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return Nothing

        End Try

    End Function
    '
    '
    ' Function Name: DSAddCols
    ' Module: dbTable
    ' Description: Adds the columns to the dataset
    ' Dependacies: Child functions
    '
    Private Function DSAddCols(ByRef Row As ValueType, ByVal dTable As DataTable, ByVal dDataSet As DataSet) As DataSet

        Dim FuncName As String = ClassName & ".DSAddCols"

        Try

            'Loop thru the fields of the row and add a column for each
            Dim myFields As Reflection.FieldInfo() = Row.GetType.GetFields
            Dim cnt As Integer
            Dim [cType] As String

            ' Columns are added in GetFields order.
            For cnt = 0 To myFields.Length - 1

                [cType] = myFields(cnt).FieldType.ToString
                If [cType] = "System.String" Then
                    dTable.Columns.Add(myFields(cnt).Name, Type.GetType("System.String"))

                ElseIf [cType] = "System.DateTime" Then
                    dTable.Columns.Add(myFields(cnt).Name, Type.GetType("System.DateTime"))

                ElseIf [cType] = "System.Boolean" Then
                    dTable.Columns.Add(myFields(cnt).Name, Type.GetType("System.Boolean"))

                ElseIf [cType] = "System.Int32" Then
                    dTable.Columns.Add(myFields(cnt).Name, Type.GetType("System.Int32"))

                Else
                    ' Type.GetType with a bare full name only finds types in mscorlib or the
                    ' calling assembly. Field types from other assemblies need a different lookup.
                    dTable.Columns.Add(myFields(cnt).Name, Type.GetType(myFields(cnt).FieldType.ToString))

                End If

            Next

            'Add the table to the dataset
            dDataSet.Tables.Add(dTable)

            Return dDataSet

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return Nothing

        End Try

    End Function
    '
    '
    ' Function Name: DSAddRows
    ' Module: dbTable
    ' Description: Adds the rows to the dataset
    ' Dependacies: Child functions
    '
    Private Function DSAddRows(ByRef Row As ValueType, ByVal dTable As DataTable) As DataTable

        Dim FuncName As String = ClassName & ".DSAddRows"

        Try

            Dim dRow As DataRow
            'Add the row, create a blank row and then fill the columns
            'then add the row to the table
            dRow = dTable.NewRow()

            ' Loop thru the fields of the row and fill the columns
            Dim myFields As Reflection.FieldInfo() = Row.GetType.GetFields()
            Dim cnt As Integer

            For cnt = 0 To myFields.Length - 1
                If Not myFields(cnt).GetValue(Row) Is Nothing Then
                    ' Columns are filled by name, as a table read back from the file keeps the
                    ' order found in the XML and lacks the columns that held only nulls.
                    If Not dTable.Columns.Contains(myFields(cnt).Name) Then dTable.Columns.Add(myFields(cnt).Name)
                    dRow.Item(myFields(cnt).Name) = myFields(cnt).GetValue(Row)
                End If
            Next

            'Add the row to the table
            dTable.Rows.Add(dRow)

            Return dTable

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return Nothing

        End Try

    End Function
    '
    '
    ' Function Name: GetDS
    ' Module: dbTable
    ' Description: Returns a dataset object containing the whole table
    '
    '
    ' Changes:
    ' when       why
    ' ----       ---
    ' 2/8/04     Added logic to check that file exists
    '
    Public Function GetDS() As DataSet

        Dim FuncName As String = ClassName & ".GetDS"

        Try

            Dim myDS As New DataSet

            If File.Exists(_XMLPath) Then
                ' WriteXml here writes no schema, so ReadXml infers the columns and they come back
                ' as strings. This is why readers convert with CInt, CDate or StringToBoolean.
                myDS.ReadXml(_XMLPath)
            End If

            ' With no file, this returns a DataSet with no tables, so callers that index
            ' Tables(ClassName) fail into their own Catch. A read error is shown and returns
            ' Nothing.
            Return myDS

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return Nothing

        End Try

    End Function
    '
    ' Function Name: GetDS
    ' Module: dbTable
    ' Description: Returns a dataset object containing the table
    '              with only the rows matching the filter
    'Dependacies: GetDS, ADO Objects
    '
    Public Function GetDS(ByRef Row As ValueType) As DataSet

        Dim FuncName As String = ClassName & ".GetDS(Row)"

        Try

            Dim ds As DataSet = GetDS()
            Dim myDS As DataSet = GetEmptyDS(Row)
            Dim cnt As Integer
            Dim Ok As Boolean
            Dim myFields As Reflection.FieldInfo() = Row.GetType.GetFields()
            Dim ms As String
            Dim r As Integer
            Dim rVal As String
            Dim rMs As String


            For r = 0 To ds.Tables(ClassName).Rows.Count - 1
                Ok = False
                For cnt = 0 To myFields.Length - 1
                    ' A row is kept when any one non-Nothing field matches, not all of them. Boxed
                    ' value-type fields are never Nothing, so Int32, Boolean and DateTime fields
                    ' always take part; an Int32 left at 0 matches every row holding 0. Only
                    ' String fields can be left out, by leaving them Nothing.
                    If Not myFields(cnt).GetValue(Row) Is Nothing Then
                        ms = myFields(cnt).FieldType.ToString
                        If ms = "System.String" Then
                            rVal = CStr(myFields(cnt).GetValue(Row))
                            rMs = CStr(ds.Tables(ClassName).Rows(r).Item(myFields(cnt).Name))
                            If rMs.ToUpper.IndexOf(rVal.ToUpper) >= 0 Then
                                Ok = True
                            End If
                        ElseIf ms = "System.DateTime" Then
                            If CDate(myFields(cnt).GetValue(Row)) = CDate(ds.Tables(ClassName).Rows(r).Item(myFields(cnt).Name)) Then
                                Ok = True
                            End If
                        ElseIf ms = "System.Boolean" Then
                            If CBool(myFields(cnt).GetValue(Row)) = CBool(ds.Tables(ClassName).Rows(r).Item(myFields(cnt).Name)) Then
                                Ok = True
                            End If
                        ElseIf ms = "System.Int32" Then
                            If CInt(myFields(cnt).GetValue(Row)) = CInt(ds.Tables(ClassName).Rows(r).Item(myFields(cnt).Name)) Then
                                Ok = True
                            End If
                        Else
                        End If
                    End If
                Next
                If Ok Then
                    myDS.Tables(ClassName).ImportRow(ds.Tables(ClassName).Rows(r))
                End If
            Next

            Return myDS

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return Nothing

        End Try

    End Function
    '
    ' Function Name: DeleteAll
    ' Module: Tables
    ' Description: Deletes all records in the table
    '
    ' Changes:
    ' when       why
    ' ----       ---
    '04/08/12    Rewrote to replace the XML file with an empty table - ie never delete all records
    '            Rewriting the file ensures the table will be upgraded if required
    '            Before the prog then trys to add it

    Public Function DeleteAll(ByRef Row As ValueType) As Boolean

        Dim FuncName As String = ClassName & ".DeleteAll"

        Try

            Dim ds As DataSet

            ds = GetEmptyDS(Row)

            ' Replaces the whole file with an empty DataSet named ClassName. Every row is gone and
            ' none can be recovered from this object.
            ds.WriteXml(_XMLPath)

            DeleteAll = True

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            DeleteAll = False

        End Try

    End Function
    '
    ' Function Name: Delete
    '              : 
    'Module: Tables
    ' Description: Deletes the rows matching the filter from the table
    '
    ' Changes:
    ' when        why
    ' ----        ---
    '07 Oct 2006  Added logic to DELete method to delete filtered rows
    '19/10/07     Added definition for returns
    Public Function Delete(ByRef Row As ValueType) As Boolean

        Dim FuncName As String = ClassName & ".Delete"

        Try

            Dim rs As DataSet
            Dim myFields As Reflection.FieldInfo() = Row.GetType.GetFields()
            Dim cnt As Integer
            Dim Ok As Boolean
            Dim ms As String
            Dim r As Integer
            Dim RMS As String
            Dim rval As String

            rs = GetDS()

            For r = rs.Tables(ClassName).Rows.Count - 1 To 0 Step -1
                ' Lets figure out if we want to delete the row
                Ok = False
                For cnt = 0 To myFields.Length - 1
                    ' Same any-field rule as GetDS(Row): one matching field marks the row for
                    ' deletion, and value-type fields are always compared.
                    If Not myFields(cnt).GetValue(Row) Is Nothing Then
                        ms = myFields(cnt).FieldType.ToString
                        If ms = "System.String" Then
                            rval = CStr(myFields(cnt).GetValue(Row))
                            RMS = CStr(rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name))
                            If RMS.ToUpper.IndexOf(rval.ToUpper) >= 0 Then
                                Ok = True
                            End If
                        ElseIf ms = "System.DateTime" Then
                            If CDate(myFields(cnt).GetValue(Row)) = CDate(rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name)) Then
                                Ok = True
                            End If
                        ElseIf ms = "System.Boolean" Then
                            If CBool(myFields(cnt).GetValue(Row)) = CBool(rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name)) Then
                                Ok = True
                            End If
                        ElseIf ms = "System.Int32" Then
                            If CInt(myFields(cnt).GetValue(Row)) = CInt(rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name)) Then
                                Ok = True
                            End If
                        Else
                            ' Field types not handled above are compared as strings.
                            If CStr(myFields(cnt).GetValue(Row)) = CStr(rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name)) Then
                                Ok = True
                            End If
                        End If
                    End If
                Next
                If Ok Then
                    rs.Tables(ClassName).Rows(r).Delete()
                End If
            Next

            ' Save the file
            rs.WriteXml(_XMLPath)

            Return True

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return False

        End Try

    End Function
    '
    ' Function Name: DeleteRecord
    '              : 
    'Module: Tables
    ' Description: Deletes a record from the table
    '
    ' Changes:
    ' when        why
    ' ----        ---
    '19/10/07     Added definition for returns
    Public Function DeleteRecord(ByVal ID As Integer) As Boolean

        Dim FuncName As String = ClassName & ".DeleteRecord"

        Try

            Dim rs As DataSet
            Dim r As Integer

            rs = GetDS()

            ' Every row with this ID is deleted, not just the first. The file is rewritten even
            ' when nothing matched.
            For r = rs.Tables(ClassName).Rows.Count - 1 To 0 Step -1
                ' Lets figure out if we want to delete the row
                If ID = CInt(rs.Tables(ClassName).Rows(r).Item(TableIndex())) Then
                    rs.Tables(ClassName).Rows(r).Delete()
                End If
            Next

            ' Save the file
            rs.WriteXml(_XMLPath)

            Return True

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return False

        End Try

    End Function
    '
    ' Function Name: ExportCSV
    ' Module: Tables
    ' Description: Exports the table as csv fields to the specified directory
    '
    ' Changes:
    ' when       why
    ' ----       ---
    ' 28-Jun-04  Only outputs raw fieldnames from xml based class

    Public Function ExportCSV(ByVal ExportDir As String, ByRef Row As ValueType) As Boolean

        Dim msg As String = ""
        Dim FuncName As String = ClassName & ".ExportCSV"
        Dim rs As DataSet = Nothing
        Dim dr As DataRow = Nothing
        Dim sLine As String = ""
        Dim cnt As Integer
        Dim sComma As String
        Dim sw As StreamWriter = Nothing

        Try

            ' Get a record set
            rs = GetDS()

            ' Show any pending error
            If Not ErrMsg = "" Then
                MsgBox(ErrMsg)
            End If

            ' Create the export file
            Dim fs As New FileStream(ExportDir & "\" & ClassName & ".txt", FileMode.Create)
            sw = New StreamWriter(fs)

            ' Write the header
            sComma = ""
            sLine = ""
            Dim myFields As Reflection.FieldInfo() = Row.GetType.GetFields
            For cnt = 0 To myFields.Length - 1
                sLine = sLine & sComma & myFields(cnt).Name
                sComma = CSVSeperator
            Next
            sw.WriteLine(sLine)


            ' Check for no records and quit early
            If rs.Tables(ClassName).Rows.Count = 0 Then
                ' Tidy up and exit
                sw.WriteLine("EOF")
                ' An empty table still gets the header and EOF lines, so the file keeps the layout
                ' ImportCSV expects.
                sw.Close()
                MsgBox("No data in table " & ClassName)
                Return True
            End If

            ' Cycle thru the records
            For Each dr In rs.Tables(ClassName).Rows

                ' Add the rows
                sLine = ""
                sComma = ""
                For cnt = 0 To myFields.Length - 1
                    ' Values are joined without quoting. A value containing CSVSeperator yields
                    ' extra columns and will fail the import column check.
                    sLine = sLine & sComma & CStr(dr.Item(myFields(cnt).Name))
                    sComma = CSVSeperator
                Next
                sw.WriteLine(sLine)

            Next

            ' Tidy up
            sw.WriteLine("EOF")
            sw.Close()


            Return True

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName, msg)
            Return False

        Finally
            If Not IsNothing(sw) Then sw.Close()
        End Try

    End Function
    '
    '
    ' Function Name: ImportCSV
    ' Module: Tables
    ' Description: Imports a file into the table previously exported data
    '
    '
    ' Changes:
    ' when       why
    ' ----       ---
    '19-6-4      Added checks to ensure correct number of columns and header
    Public Function ImportCSV(ByVal ImportDir As String, ByRef Row As ValueType) As Boolean

        Dim FuncName As String = ClassName & ".ImportCSV"
        Dim sf As StreamReader = Nothing

        Try

            Dim rs As DataSet
            Dim sTemp As String
            Dim sArray As String()
            Dim sLine As String
            Dim sComma As String
            Dim fieldtype As String
            Dim cnt As Integer

            ' Get a recordset we can add data to
            rs = GetDS()
            If rs.Tables.Count = 0 Then rs = GetEmptyDS(Row)

            ' Reads the same ImportDir\ClassName.txt name that ExportCSV writes, so both must use
            ' the same class and CSVSeperator.
            sf = New StreamReader(ImportDir & "\" & ClassName & ".txt")

            ' Read the header
            sComma = ""
            sLine = ""
            Dim myFields As Reflection.FieldInfo() = Row.GetType.GetFields
            For cnt = 0 To myFields.Length - 1
                sLine = sLine & sComma & myFields(cnt).Name
                sComma = CSVSeperator
            Next
            sTemp = sf.ReadLine

            ' Check the header
            If Not sTemp = sLine Then
                MsgBox("Error in Header :" & ClassName)
                Return False
            End If

            ' Reading stops at the EOF line that ExportCSV writes last.
            sTemp = sf.ReadLine
            Do Until sTemp = "EOF"
                ' Read the rows
                sArray = Split(sTemp, CSVSeperator)
                If Not myFields.Length = sArray.Length And Not sArray.Length = 1 Then
                    MsgBox("Error wrong number of columns ")
                    Return False
                End If

                For cnt = 0 To myFields.Length - 1
                    fieldtype = myFields(cnt).FieldType.ToString
                    If fieldtype = "System.String" Then
                        myFields(cnt).SetValue(Row, sArray(cnt))
                    ElseIf fieldtype = "System.DateTime" Then
                        myFields(cnt).SetValue(Row, CDate(sArray(cnt)))
                    ElseIf fieldtype = "System.Boolean" Then
                        myFields(cnt).SetValue(Row, StringToBoolean(sArray(cnt)))
                    ElseIf fieldtype = "System.Int32" Then
                        myFields(cnt).SetValue(Row, CInt(sArray(cnt)))
                    Else
                        myFields(cnt).SetValue(Row, sArray(cnt))
                    End If
                Next
                DSAddRows(Row, rs.Tables(ClassName))

                sTemp = sf.ReadLine
            Loop

            ' Tidy up
            sf.Close()

            ' Write the file to disk
            rs.WriteXml(_XMLPath)

            Return True

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return False

        Finally
            If Not IsNothing(sf) Then sf.Close()
        End Try

    End Function
    '
    ' Function Name: FindRecord
    ' Module: dbTable
    ' Description: Searches for a record matching the passed Row.
    '              If the record is found it is returned in the passed Row.
    '
    Public Function FindRecord(ByRef Row As ValueType) As Boolean

        Dim FuncName As String = ClassName & ".FindRecord"

        Try

            Dim rs As DataSet
            Dim cnt As Integer
            Dim Ok As Boolean
            Dim r As Integer
            Dim myFields As Reflection.FieldInfo() = Row.GetType.GetFields
            Dim ms As String
            Dim rVal As String
            Dim rMs As String

            rs = GetDS()

            For r = 0 To rs.Tables(ClassName).Rows.Count - 1
                ' Find the index of the matching row
                For cnt = 0 To myFields.Length - 1
                    ' Same any-field rule as GetDS(Row); value-type fields are always compared, so
                    ' leave String fields Nothing to search on the others.
                    If Not myFields(cnt).GetValue(Row) Is Nothing Then
                        ms = myFields(cnt).FieldType.ToString
                        If ms = "System.String" Then
                            rVal = CStr(myFields(cnt).GetValue(Row))
                            rMs = CStr(rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name))
                            If rMs.ToUpper.IndexOf(rVal.ToUpper) >= 0 Then
                                Ok = True
                            End If
                        ElseIf ms = "System.DateTime" Then
                            If CDate(myFields(cnt).GetValue(Row)) = CDate(rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name)) Then
                                Ok = True
                            End If
                        ElseIf ms = "System.Boolean" Then
                            If myFields(cnt).GetValue(Row) = rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name) Then
                                Ok = True
                            End If
                        ElseIf ms = "System.Int32" Then
                            If myFields(cnt).GetValue(Row) = rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name) Then
                                Ok = True
                            End If
                        Else
                            If myFields(cnt).GetValue(Row) = rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name) Then
                                Ok = True
                            End If
                        End If
                    End If
                Next
                If Ok Then
                    ' We have found a match
                    For cnt = 0 To myFields.Length - 1
                        ' A null stored value sets the field to Nothing. For a value-type field
                        ' SetValue gives the default, e.g. 0 for Int32 or False for Boolean.
                        If Not rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name) Is System.DBNull.Value Then
                            myFields(cnt).SetValue(Row, CTypeDynamic(rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name), myFields(cnt).FieldType))
                        Else
                            myFields(cnt).SetValue(Row, Nothing)
                        End If
                    Next
                End If
                If Ok Then
                    Return True
                End If
            Next

            ' No match
            Return False

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return False

        End Try

    End Function
    '
    ' Function Name: GetRecord
    ' Module: dbTable
    ' Description: Searches for the record with the passed index.
    '              If the record is found it is returned in the passed Row.
    'NOTE: The returned Row fields are set to nothing if the value from the DB is null
    '
    Public Function GetRecord(ByRef Row As ValueType, ByVal RowIndex As Integer) As Boolean

        Dim FuncName As String = ClassName & ".GetRecord"

        Try

            Dim rs As DataSet
            Dim cnt As Integer
            Dim Ok As Boolean
            Dim r As Integer
            Dim myFields As Reflection.FieldInfo() = Row.GetType.GetFields

            rs = GetDS()

            For r = 0 To rs.Tables(ClassName).Rows.Count - 1
                'See if the index is the one we want
                If RowIndex = rs.Tables(ClassName).Rows(r).Item(TableIndex()) Then Ok = True
                If Ok Then
                    ' We have found a match
                    For cnt = 0 To myFields.Length - 1
                        ' Every field named in Row must exist as a column in the row, or Item
                        ' throws and the record is not returned.
                        If Not rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name) Is System.DBNull.Value Then
                            myFields(cnt).SetValue(Row, CTypeDynamic(rs.Tables(ClassName).Rows(r).Item(myFields(cnt).Name), myFields(cnt).FieldType))
                        Else
                            myFields(cnt).SetValue(Row, Nothing)
                        End If
                    Next
                End If
                If Ok Then
                    Return True
                End If
            Next

            ' No match
            Return False

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return False

        End Try

    End Function
    '
    ' Function Name: GetLastRecord
    ' Module: dbTable
    ' Description: Gets the record last added to the table
    '
    '
    ' Changes:
    ' when       why
    ' ----       ---
    '12/8/07     Function was failing after deleteall.
    '            ds.tables was still a table that had deleted recs
    '            Added logic to check row count and exit function with
    '            return false if there are no rows in the table
    Public Function GetLastRecord(ByRef Row As ValueType) As Boolean

        Dim FuncName As String = ClassName & ".GetLastRecord"

        Try

            Dim ds As New DataSet
            Dim i As Integer, fld As Integer
            Dim myFields As Reflection.FieldInfo()
            Dim ValType As String

            ds = GetDS()
            ' GetDS returns Nothing when reading the file fails.
            If IsNothing(ds) Then Return False

            ' No rows left, e.g. after DeleteAll, so Row is left untouched.
            If ds.Tables.Count = 0 OrElse ds.Tables(ClassName).Rows.Count = 0 Then Return False

            ' Last means last in file order, which is insertion order because InsertRecord always
            ' appends.
            i = ds.Tables(ClassName).Rows.Count - 1

            myFields = Row.GetType.GetFields

            For fld = 0 To myFields.Length - 1
                ' Text written with no schema omits DBNull values. A column that held only nulls
                ' is therefore missing after reload, and Item(name) throws ArgumentException. That
                ' one field is then reset to its default, not failing the whole read.
                Try
                    If Not ds.Tables(ClassName).Rows(i).Item(myFields(fld).Name) Is System.DBNull.Value Then
                        ValType = myFields(fld).FieldType.ToString
                        If ValType = "System.String" Then
                            myFields(fld).SetValue(Row, ds.Tables(ClassName).Rows(i).Item(myFields(fld).Name))
                        ElseIf ValType = "System.DateTime" Then
                            myFields(fld).SetValue(Row, CDate(ds.Tables(ClassName).Rows(i).Item(myFields(fld).Name)))
                        ElseIf ValType = "System.Boolean" Then
                            ' The stored value is text, so it is parsed, not cast. Only "true" in
                            ' any case gives True.
                            myFields(fld).SetValue(Row, StringToBoolean(CStr(ds.Tables(ClassName).Rows(i).Item(myFields(fld).Name))))
                        ElseIf ValType = "System.Int32" Then
                            myFields(fld).SetValue(Row, CInt(ds.Tables(ClassName).Rows(i).Item(myFields(fld).Name)))
                        Else
                        End If
                    Else
                        myFields(fld).SetValue(Row, Nothing)
                    End If
                Catch ex As ArgumentException
                    myFields(fld).SetValue(Row, Nothing)
                End Try
            Next
            Return True

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return False

        End Try

    End Function
    '
    ' Function Name: PutRecord
    ' Module: dbTable
    ' Description: Searches for the record with the passed index.
    '              If the record is found it is updated with data contained in the passed Row.
    '              If the record is not found nothing is written.
    '
    Public Function PutRecord(ByRef Row As ValueType, ByVal RowIndex As Integer) As Boolean

        Dim FuncName As String = ClassName & ".PutRecord"

        Try

            Dim rs As DataSet
            Dim cnt As Integer
            Dim Ok As Boolean
            Dim r As Integer
            Dim Myfields As Reflection.FieldInfo() = Row.GetType.GetFields

            rs = GetDS()
            For r = 0 To rs.Tables(ClassName).Rows.Count - 1
                'See if the index is the one we want
                If RowIndex = CInt(rs.Tables(ClassName).Rows(r).Item(TableIndex())) Then Ok = True
                If Ok Then
                    ' We have found a match so update
                    For cnt = 0 To Myfields.Length - 1
                        ' A column that held only nulls is missing after reload.
                        If Not rs.Tables(ClassName).Columns.Contains(Myfields(cnt).Name) Then rs.Tables(ClassName).Columns.Add(Myfields(cnt).Name)
                        If Not Myfields(cnt).GetValue(Row) Is Nothing Then
                            rs.Tables(ClassName).Rows(r).Item(Myfields(cnt).Name) = Myfields(cnt).GetValue(Row)
                        Else
                            rs.Tables(ClassName).Rows(r).Item(Myfields(cnt).Name) = DBNull.Value
                        End If
                    Next
                    ' Only the first row with this index is updated.
                    Exit For
                End If
            Next

            ' The file is rewritten only when a row was found. Otherwise the table on disk is left
            ' as it was.
            If Ok Then
                rs.WriteXml(_XMLPath)
                Return True
            End If

            Return False

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return False

        End Try

    End Function
    '
    ' Function Name: InsertRecord
    ' Module: Tables
    ' Description: Insert Row in the table
    '              
    '
    ' Changes:
    ' when       why
    ' ----       ---
    '14 Feb 07   Modified to create a empty ds if this file does not get created
    '            automatically by running in debug v strong
    '            This file was being deleted every install prog
    '            Saw the light  ** now delete file for upgrades
    Public Function InsertRecord(ByRef Row As ValueType) As Boolean

        Dim FuncName As String = ClassName & ".InsertRecord"

        Try

            Dim Ds As DataSet = GetDS()

            ' Lets get the table part of the ds by adding a blank first
            If Ds.Tables.Count = 0 Then
                Ds = GetEmptyDS(Row)
            End If

            Dim dt As DataTable

            dt = Ds.Tables(ClassName)

            ' Row's ID field is written exactly as given. No ID is generated and no check is made
            ' for a duplicate.
            dt = DSAddRows(Row, dt)

            Ds.WriteXml(_XMLPath)

            Return True

        Catch ex As Exception

            UnHandledError(ex.ToString, FuncName)
            Return False

        End Try

    End Function
    '
    ' Function Name: StringToBoolean
    ' Module: Tables
    '
    ' Changes:
    ' when       why
    ' ----       ---
    '24-3-2004   created
    Public Function StringToBoolean(ByVal str As String) As Boolean


        ' Only "TRUE", in any case, gives True; "1" or "yes" give False. A Nothing argument
        ' throws.
        If str.ToUpper = "TRUE" Then
            Return True
        Else
            Return False
        End If


    End Function
    '
    ' Sub name: UnHandledError
    'Description: Un handled error call
    '
    ' Changes:
    ' when       why
    ' ----       ---
    ' 20-02-04   Created
    Public Sub UnHandledError(ByVal [Exception] As String, ByVal Location As String)

        [globals].errormsg(Location & vbCrLf & "Error:" & [Exception])

    End Sub
    '
    ' Sub name: UnHandledError
    'Description: Un handled error call
    '
    ' Changes:
    ' when       why
    ' ----       ---
    ' 05-07-04   Created
    Public Sub UnHandledError(ByVal [Exception] As String, ByVal Location As String, ByVal SQL As String)

        ' Shows a message box directly, with the SQL text labelled even when it is empty.
        MsgBox(Location & vbCrLf & "SQL=" & SQL & vbCrLf & "Error:" & [Exception])

    End Sub


End Class

End Namespace
