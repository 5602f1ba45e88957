' Converts an ADODB Recordset into a DataTable by first adding one typed column per field and then
' copying each record from the first up to EOF as a row; any exception is written to the console,
' shown in a message box, and whatever was built so far is returned.
Imports System.Windows.Forms

Module SupportFunctions


    Public Function RecordSettoDataTable(ByVal rs As ADODB.Recordset) As DataTable

        Dim dt As System.Data.DataTable = New System.Data.DataTable()
        Dim dc As DataColumn
        Dim fld As ADODB.Field
        Dim t As Type


        Try
            For Each fld In rs.Fields
                t = fld.GetType
                dc = New DataColumn("column")

                ' Maps numeric to Double, currency to Decimal, the three character types to
                ' String, integer to Int32 and both date types to DateTime; any other ADO type
                ' falls back to String.
                Select Case fld.Type
                    Case ADODB.DataTypeEnum.adNumeric
                        dc.DataType = Type.GetType("System.Double")
                    Case ADODB.DataTypeEnum.adCurrency
                        dc.DataType = Type.GetType("System.Decimal")
                    Case ADODB.DataTypeEnum.adChar
                        dc.DataType = Type.GetType("System.String")
                    Case ADODB.DataTypeEnum.adWChar
                        dc.DataType = Type.GetType("System.String")
                    Case ADODB.DataTypeEnum.adVarChar
                        dc.DataType = Type.GetType("System.String")
                    Case ADODB.DataTypeEnum.adInteger
                        dc.DataType = Type.GetType("System.Int32")
                    Case ADODB.DataTypeEnum.adDBTimeStamp
                        dc.DataType = Type.GetType("System.DateTime")
                    Case ADODB.DataTypeEnum.adDBDate
                        dc.DataType = Type.GetType("System.DateTime")
                    Case Else
                        dc.DataType = Type.GetType("System.String")
                End Select

                ' The temporary column only carries the chosen type, and the added column takes
                ' the field's name.
                dt.Columns.Add(New DataColumn(fld.Name, dc.DataType))
            Next
            ' A RecordCount of zero or -1 leaves a table with columns but no rows.
            If rs.RecordCount > 0 Then

                Dim row() As Object
                Dim fieldcnt As Integer

                rs.MoveFirst()
                ' One array, sized to the field count, is refilled positionally for every record
                ' in the same order as the columns.
                ReDim row(rs.Fields.Count - 1)
                While Not rs.EOF
                    fieldcnt = 0
                    For Each fld In rs.Fields
                        row(fieldcnt) = New Object
                        row(fieldcnt) = fld.Value

                        fieldcnt += 1
                    Next fld
                    dt.Rows.Add(row)

                    rs.MoveNext()
                End While
            End If

        Catch ex As Exception
            Console.WriteLine(ex)
            MessageBox.Show(ex.Message)
        End Try

        RecordSettoDataTable = dt

    End Function

End Module
