' Helpers that build typed DataTable columns, read and write one value in a table keyed by an
' index column, turn DBNull into defaults, and load or save a whole DataSet as XML. The
' Boolean-returning functions catch their own exceptions and hand the message back through the
' ByRef ErrMsg instead of throwing. The NoNull and GetDB functions have no Try block, so a failed
' conversion reaches the caller. SaveXMLdata writes the schema inline so that LoadXMLdata can
' restore column types when it reads the file back.
Imports System.Data
Imports System.IO

Module modData

    ''' <summary>
    ''' The column type comes from DefaultValue's runtime type, so a Nothing default throws inside
    ''' the Try and returns False. The extra Caption parameter is what separates this overload from
    ''' the typed ones below.
    ''' </summary>
    Friend Function AddDataColumn(ByRef dt As DataTable, Name As String,
                                  Caption As String,
                                  AllowNull As Boolean,
                                  IsUnique As Boolean,
                                  DefaultValue As Object,
                                  Optional ByRef ErrMsg As String = "") As Boolean
        Dim dc As New DataColumn
        Try
            dc.DataType = DefaultValue.GetType
            dc.ColumnName = Name
            dc.Caption = Caption
            dc.AllowDBNull = AllowNull
            dc.Unique = IsUnique
            ' A String default such as "<auto|5>" matches the pattern. Replacing "<auto|" leaves
            ' "5>", the ">|" replace finds nothing, and Val reads only the leading digits, so the
            ' seed is 5. Setting AutoIncrement on a column that is not an integer type makes
            ' ADO.NET change its DataType to Int32.
            If DefaultValue Like "<auto|*>" Then
                dc.AutoIncrement = True
                Dim s As String = DefaultValue
                s = Replace(s, "<auto|", "")
                s = Replace(s, ">|", "")
                dc.AutoIncrementSeed = Val(s)
            Else
                dc.DefaultValue = DefaultValue
            End If
            ' Add throws on a duplicate column name, and the catch turns that into False. Unlike
            ' the typed overloads, this one does not call LogException.
            dt.Columns.Add(dc)
            AddDataColumn = True
        Catch ex As Exception
            ErrMsg = ex.Message
            AddDataColumn = False
        End Try
        ' Clearing the local reference does not affect a column that has already been added to dt.
        dc = Nothing
    End Function

    ''' <summary>
    ''' In each typed overload the column type is fixed, Caption is set equal to Name, and a failure
    ''' is passed to LogException before the message is returned.
    ''' </summary>
    Friend Function AddDataColumn(ByRef dt As DataTable, Name As String, AllowNull As Boolean, IsUnique As Boolean, DefaultValue As Integer, Optional ByRef ErrMsg As String = "") As Boolean
        Dim dc As New DataColumn
        Try
            dc.DataType = System.Type.GetType("System.Int32")
            dc.AllowDBNull = AllowNull
            dc.Unique = IsUnique
            dc.Caption = Name
            dc.ColumnName = Name
            dc.DefaultValue = DefaultValue
            dt.Columns.Add(dc)
            AddDataColumn = True
        Catch ex As Exception
            LogException(ex, False)
            ErrMsg = ex.Message
            AddDataColumn = False
        End Try
        dc = Nothing
    End Function

    Friend Function AddDataColumn(ByRef dt As DataTable, Name As String, AllowNull As Boolean, IsUnique As Boolean, DefaultValue As String, Optional ByRef ErrMsg As String = "") As Boolean
        Dim dc As New DataColumn
        Try
            dc.DataType = System.Type.GetType("System.String")
            dc.AllowDBNull = AllowNull
            dc.Unique = IsUnique
            dc.Caption = Name
            dc.ColumnName = Name
            dc.DefaultValue = DefaultValue
            dt.Columns.Add(dc)
            AddDataColumn = True
        Catch ex As Exception
            LogException(ex, False)
            ErrMsg = ex.Message
            AddDataColumn = False
        End Try
        dc = Nothing
    End Function

    Friend Function AddDataColumn(ByRef dt As DataTable, Name As String, AllowNull As Boolean, IsUnique As Boolean, DefaultValue As Date, Optional ByRef ErrMsg As String = "") As Boolean
        Dim dc As New DataColumn
        Try
            dc.DataType = System.Type.GetType("System.DateTime")
            dc.AllowDBNull = AllowNull
            dc.Unique = IsUnique
            dc.Caption = Name
            dc.ColumnName = Name
            dc.DefaultValue = DefaultValue
            dt.Columns.Add(dc)
            AddDataColumn = True
        Catch ex As Exception
            LogException(ex, False)
            ErrMsg = ex.Message
            AddDataColumn = False
        End Try
        dc = Nothing
    End Function

    Friend Function AddDataColumn(ByRef dt As DataTable, Name As String, AllowNull As Boolean, IsUnique As Boolean, DefaultValue As TimeSpan, Optional ByRef ErrMsg As String = "") As Boolean
        Dim dc As New DataColumn
        Try
            dc.DataType = System.Type.GetType("System.TimeSpan")
            dc.AllowDBNull = AllowNull
            dc.Unique = IsUnique
            dc.Caption = Name
            dc.ColumnName = Name
            dc.DefaultValue = DefaultValue
            dt.Columns.Add(dc)
            AddDataColumn = True
        Catch ex As Exception
            LogException(ex, False)
            ErrMsg = ex.Message
            AddDataColumn = False
        End Try
        dc = Nothing
    End Function

    ''' <summary>
    ''' Overload choice follows the argument's compile-time type. A literal 1.5 is Double and
    ''' selects the Double overload, a Single needs 1.5F, and a plain 0 selects the Integer
    ''' overload.
    ''' </summary>
    Friend Function AddDataColumn(ByRef dt As DataTable, Name As String, AllowNull As Boolean, IsUnique As Boolean, DefaultValue As Single, Optional ByRef ErrMsg As String = "") As Boolean
        Dim dc As New DataColumn
        Try
            dc.DataType = System.Type.GetType("System.Single")
            dc.AllowDBNull = AllowNull
            dc.Unique = IsUnique
            dc.Caption = Name
            dc.ColumnName = Name
            dc.DefaultValue = DefaultValue
            dt.Columns.Add(dc)
            AddDataColumn = True
        Catch ex As Exception
            LogException(ex, False)
            ErrMsg = ex.Message
            AddDataColumn = False
        End Try
        dc = Nothing
    End Function


    Friend Function AddDataColumn(ByRef dt As DataTable, Name As String, AllowNull As Boolean, IsUnique As Boolean, DefaultValue As Double, Optional ByRef ErrMsg As String = "") As Boolean
        Dim dc As New DataColumn
        Try
            dc.DataType = System.Type.GetType("System.Double")
            dc.AllowDBNull = AllowNull
            dc.Unique = IsUnique
            dc.Caption = Name
            dc.ColumnName = Name
            dc.DefaultValue = DefaultValue
            dt.Columns.Add(dc)
            AddDataColumn = True
        Catch ex As Exception
            LogException(ex, False)
            ErrMsg = ex.Message
            AddDataColumn = False
        End Try
        dc = Nothing
    End Function


    Friend Function AddDataColumn(ByRef dt As DataTable, Name As String, AllowNull As Boolean, IsUnique As Boolean, DefaultValue As Boolean, Optional ByRef ErrMsg As String = "") As Boolean
        Dim dc As New DataColumn
        Try
            dc.DataType = System.Type.GetType("System.Boolean")
            dc.AllowDBNull = AllowNull
            dc.Unique = IsUnique
            dc.Caption = Name
            dc.ColumnName = Name
            dc.DefaultValue = DefaultValue
            dt.Columns.Add(dc)
            AddDataColumn = True
        Catch ex As Exception
            LogException(ex, False)
            ErrMsg = ex.Message
            AddDataColumn = False
        End Try
        dc = Nothing
    End Function
    
    ''' <summary>
    ''' Missing is the same as Nothing for strDefault: then a missing row, a DBNull value or any
    ''' exception returns False with ErrMsg. When a default is given, all three cases return it with
    ''' True. An unknown table name, for example, yields the default silently.
    ''' </summary>
    Friend Function GetDataSetValue(ByRef ds As DataSet, strTable As String, strIndexColumn As String, strIndexValue As String, strValueColumn As String, ByRef strValue As String, Optional strDefault As String = Nothing, Optional ByRef ErrMsg As String = "") As Boolean
        Try
            ' Single quotes in the key are doubled, so O'Brien becomes 'O''Brien' in the filter.
            ' The column name is inserted as is. Only the first matching row is read.
            Dim dr() As DataRow = ds.Tables(strTable).Select(strIndexColumn & " = " & "'" & Replace(strIndexValue, "'", "''") & "'")
            If dr.Length = 0 Then
                If IsNothing(strDefault) Then
                    ErrMsg = "Record not found!"
                    Return False
                End If
                strValue = strDefault
                Return True
            End If
            If IsDBNull(dr(0)(strValueColumn)) Then
                If IsNothing(strDefault) Then
                    ErrMsg = "Value is null!"
                    Return False
                End If
                strValue = strDefault
                Return True
            End If
            ' Implicit conversion turns values from non-string columns into their string form.
            strValue = dr(0)(strValueColumn)
            Return True
        Catch ex As Exception
            If IsNothing(strDefault) Then
                ErrMsg = "Error getting value:  " & ex.Message
                Return False
            End If
            strValue = strDefault
            Return True
        End Try
    End Function

    ''' <summary>
    ''' DBNull becomes the default date. Any other value is converted implicitly to Date, and a
    ''' non-date value throws to the caller.
    ''' </summary>
    Friend Function GetDBdate(dbDate As Object, Optional DefaultDate As Date = #1/1/1900#) As Date
        If IsDBNull(dbDate) Then dbDate = DefaultDate
        Return dbDate
    End Function

    ''' <summary>
    ''' Returns the specified DBNull object as a valid Double value (or a default value if DBNull)
    ''' </summary>
    Friend Function GetDBdouble(dbDouble As Object, Optional DefaultDouble As Double = 0) As Object
        ' The return type is Object, so a non-null value passes through unconverted, unlike NoNull
        ' with a Double default.
        If IsDBNull(dbDouble) Then Return DefaultDouble
        Return dbDouble
    End Function

    ''' <summary>
    ''' Returns the specified DBNull object as a valid string value (or a default value if DBNull)
    ''' </summary>
    Friend Function GetDBstring(dbString As Object, Optional DefaultString As String = "") As String
        ' A non-null value is converted implicitly to String on return.
        If IsDBNull(dbString) Then dbString = DefaultString
        Return dbString
    End Function

    ''' <summary>
    ''' The file check runs before ds is touched, so a missing file leaves the caller's DataSet as
    ''' it was.
    ''' </summary>
    Friend Function LoadXMLdata(FileName As String, ByRef ds As DataSet, Optional ByRef TableNames() As String = Nothing, Optional ByRef ErrMsg As String = "") As Boolean
        Try
            If Not IO.File.Exists(FileName) Then
                Throw New ApplicationException("XML data file """ & FileName & """ not found!")
            End If
            ' ds is replaced before ReadXml, so a read that fails partway leaves the caller
            ' holding a new, possibly partly filled DataSet.
            ds = New DataSet
            ds.ReadXml(FileName)
            ' With zero tables, ReDim to -1 produces an empty array rather than Nothing.
            ReDim TableNames(ds.Tables.Count - 1)
            For n As Integer = 0 To ds.Tables.Count - 1
                TableNames(n) = ds.Tables(n).TableName
            Next
            Return True
        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Load the DataSet from an XML string
    ''' </summary>
    Friend Function LoadXMLstring(strData As String, ByRef ds As DataSet, Optional ByRef TableNames() As String = Nothing, Optional ByRef ErrMsg As String = "") As Boolean
        Try
            ' Unlike LoadXMLdata, there is no existence check here; bad XML surfaces as the
            ' ReadXml exception message.
            Dim sr As New StringReader(strData)
            ds = New DataSet
            ' As in LoadXMLdata, ds is already replaced when ReadXml runs, so a failure leaves a
            ' new, possibly partly filled DataSet.
            ds.ReadXml(sr)
            ReDim TableNames(ds.Tables.Count - 1)
            For n As Integer = 0 To ds.Tables.Count - 1
                TableNames(n) = ds.Tables(n).TableName
            Next
            Return True
        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the specified DBNull object as a valid Boolean value (or a default value if DBNull)
    ''' </summary>
    Friend Function NoNull(dbValue As Object, Optional DefaultValue As Boolean = False) As Boolean
        ' The type of the DefaultValue argument picks the overload and therefore the return type:
        ' NoNull(v, 0.0) converts with CDbl, and NoNull(v, False) converts with CBool.
        If IsDBNull(dbValue) Then Return DefaultValue
        ' CBool accepts numbers and strings such as "True". Any other value throws
        ' InvalidCastException to the caller.
        Return CBool(dbValue)
    End Function

    ''' <summary>
    ''' Returns the specified DBNull object as a valid Double value (or a default value if DBNull)
    ''' </summary>
    Friend Function NoNull(dbValue As Object, Optional DefaultValue As Double = 0.0) As Double
        If IsDBNull(dbValue) Then Return DefaultValue
        Return CDbl(dbValue)
    End Function

    ''' <summary>
    ''' Returns the specified DBNull object as a valid Integer value (or a default value if DBNull)
    ''' </summary>
    Friend Function NoNull(dbValue As Object, Optional DefaultValue As Integer = 0) As Integer
        If IsDBNull(dbValue) Then Return DefaultValue
        ' CInt rounds to even, so 2.5 gives 2 and 3.5 gives 4.
        Return CInt(dbValue)
    End Function

    ''' <summary>
    ''' Returns the specified DBNull object as a valid string value (or a default value if DBNull)
    ''' </summary>
    Friend Function NoNull(dbValue As Object, Optional DefaultValue As String = "") As String
        If IsDBNull(dbValue) Then Return DefaultValue
        ' A non-null value is converted implicitly to String on return.
        Return dbValue
    End Function

    Friend Function SaveXMLdata(FileName As String, ByRef ds As DataSet, Optional ByRef ErrMsg As String = "") As Boolean
        Try
            If IO.File.Exists(FileName) Then IO.File.Delete(FileName)
            ' WriteSchema embeds the column definitions, which lets ReadXml restore typed columns
            ' instead of inferring them.
            ds.WriteXml(FileName, XmlWriteMode.WriteSchema)
            IO.File.SetLastWriteTime(FileName, Now)
            Return True
        Catch ex As Exception
            ErrMsg = "Error saving data to XML file """ & FileName & """:  " & vbNewLine & ex.Message
            Return False
        End Try
    End Function

    Friend Function SetDataSetValue(ByRef ds As DataSet, strTable As String, strIndexColumn As String, strIndexValue As String, strValueColumn As String, strValue As String, Optional ByRef ErrMsg As String = "") As Boolean
        Try
            ' The key is quoted and escaped the same way as in GetDataSetValue, so both functions
            ' find the same row.
            Dim dr() As DataRow = ds.Tables(strTable).Select(strIndexColumn & " = " & "'" & Replace(strIndexValue, "'", "''") & "'")
            If dr.Length = 0 Then
                ' A new row sets only the index and value columns; every other column takes its
                ' DefaultValue. The string is converted to the value column's type, and a
                ' conversion failure returns False.
                Dim drNew As DataRow = ds.Tables(strTable).NewRow
                drNew(strIndexColumn) = strIndexValue
                drNew(strValueColumn) = strValue
                ds.Tables(strTable).Rows.Add(drNew)
            Else
                dr(0)(strValueColumn) = strValue
            End If
            ' AcceptChanges commits pending edits in every table of the DataSet, so all rows
            ' become Unchanged, not just the one written here.
            ds.AcceptChanges()
            Return True
        Catch ex As Exception
            ErrMsg = "Error setting value:  " & ex.Message
            Return False
        End Try
    End Function

End Module
