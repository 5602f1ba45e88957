' Turns a panel features recordset into an in-memory recordset with one row per repeat of each
' feature, giving each repeat a display index and an extra index. All walks the features in order
' and skips rows whose vb_structure is &HFF. For each other feature it either decodes the
' Display_index text through Decoder.CorrectDisplay or, when that field is absent, numbers the
' repeats in stored order with an extra index of 0. A missing field is detected through the error
' handler and Erl, so the numeric labels must stay on the lines they mark.
Option Explicit On

<System.Runtime.InteropServices.ProgId("clsCorrectDisplay_NET.clsCorrectDisplay")> Public Class clsCorrectDisplay
    ''' <summary>
    ''' Builds an opened recordset with no connection and no rows, so rows can be added in memory;
    ''' any error shows a message box and returns Nothing.
    ''' </summary>
    Private Function make_correct_display_recordset() As ADODB.Recordset
        On Error GoTo error_handler
        Dim recCorrectDisplay As New ADODB.Recordset
        With recCorrectDisplay
            .Fields.Append("gfid", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("index", ADODB.DataTypeEnum.adSmallInt)
            .Fields.Append("displayIndex", ADODB.DataTypeEnum.adSmallInt)
            .Fields.Append("xtraIndex", ADODB.DataTypeEnum.adSmallInt)
            .Open()
        End With
        make_correct_display_recordset = recCorrectDisplay
        recCorrectDisplay = Nothing
exit_handler:
        Exit Function
error_handler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "make_correct_display_recordset")
                Resume exit_handler
                Resume
        End Select
    End Function

    ''' <summary>
    ''' Default parameterized property, so callers can index the object with a features recordset;
    ''' each read drops any earlier result and builds a fresh recordset.
    ''' </summary>
    Default Public ReadOnly Property All(ByVal recPanelFeatures As ADODB.Recordset) As ADODB.Recordset
        Get
            On Error GoTo error_handler
            Dim compressed_display_values(256) As String
            Dim i_compressed As Short
            Dim fieldV, fieldDV, fieldG, fieldRC As ADODB.Field
            Dim gfid, vals_total As Integer
            Dim vals, recinsert As Short
            Dim display_values As String
            Dim DisplayRecord() As Decoder.DisplayRec
            Dim index As Short
            Dim myfields As Object
            ReDim myfields(3)
            myfields(0) = "gfid"
            myfields(1) = "index"
            myfields(2) = "displayIndex"
            myfields(3) = "xtraindex"
            '
            If Not (All Is Nothing) Then
                All = Nothing
            End If
            ' -1 means the Display_index field exists and its values must be decoded; the error
            ' handler sets it to 0 when that field is missing.
            i_compressed = -1
            All = make_correct_display_recordset()
            With recPanelFeatures
                fieldV = .Fields("vb_structure")
                fieldG = .Fields("global_feature_id")

300:
                ' Error 3265 (no such field) at label 300 switches to plain numbering; the same
                ' error at label 301 is skipped without changing the mode.
                fieldDV = .Fields("Display_index")

301:
                fieldRC = .Fields("repeat_count")
                .MoveFirst()
                Do While Not (.EOF)
                    ' A null vb_structure becomes -1, so only an explicit &HFF excludes a feature;
                    ' a null repeat_count gives -1, and the For loops below then add no rows.
                    index = IIf(IsDBNull(fieldV.Value), -1, fieldV.Value)
                    If index <> &HFF Then
                        gfid = IIf(IsDBNull(fieldG.Value), -1, fieldG.Value)
                        vals_total = IIf(IsDBNull(fieldRC.Value), -1, fieldRC.Value)
                        If i_compressed <> 0 Then
                            ReDim DisplayRecord(vals_total)
                            display_values = IIf(IsDBNull(fieldDV.Value), "", fieldDV.Value)
                            ' DisplayRecord is read from index 1 up to vals_total; a negative
                            ' result leaves the feature with no rows.
                            vals = Decoder.CorrectDisplay(display_values, vals_total, DisplayRecord)
                            If vals >= 0 Then
                                With All
                                    For recinsert = 1 To vals_total
                                        .AddNew(myfields, New Object() {gfid, recinsert, DisplayRecord(recinsert).DisplayIndex, DisplayRecord(recinsert).XtraIndex})
                                    Next recinsert
                                End With
                            End If
                        Else
                            With All
                                For recinsert = 1 To vals_total
                                    ' Example: repeat_count 3 with no Display_index field gives
                                    ' rows (gfid,1,1,0), (gfid,2,2,0) and (gfid,3,3,0).
                                    .AddNew(myfields, New Object() {gfid, recinsert, recinsert, 0})
                                Next recinsert
                            End With
                        End If
                    End If
                    .MoveNext()
                Loop
            End With
exit_handler:
            Exit Property
error_handler:
            Select Case Err.Number
                Case 3265
                    If Erl() = 300 Then
                        i_compressed = 0
                    End If
                    Resume Next
                Case Else
                    MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "All")
                    Resume exit_handler
                    Resume
            End Select
        End Get
    End Property
End Class
