' Exposes word lists from PTDBServerDNET.clsDBAlphaWords as ADO recordsets, each loaded on first
' read and cached for the life of the object. The private DBAlphaWords and DBCID properties fetch
' database recordsets once. NorvibexWords and VoicedWords both walk the one shared DBAlphaWords
' recordset. Each copies selected rows into its own in-memory recordset built by
' make_AlphaWord_recordset, taking index_num from the zone or relay number. CIDWords returns the
' cached CID recordset unchanged.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

<ProgId("clsAlphaWords_NET.clsAlphaWords")> Public Class clsAlphaWords

    'local variable(s) to hold property value(s)
    Private mRecNorvibexWords As ADODB.Recordset 'local copy
    Private mRecVoicedWords As ADODB.Recordset 'local copy
    Private mRecDBAlphaWords As ADODB.Recordset 'local copy
    Private mRecDBCIDWords As ADODB.Recordset 'local copy

    ''' <summary>
    ''' The database object is queried only on the first read. Later reads hand back the same
    ''' recordset instance, so its cursor position carries over between callers.
    ''' </summary>
    Private ReadOnly Property DBCID() As ADODB.Recordset
        Get
            Dim p_objDBAlphaWords As PTDBServerDNET.clsDBAlphaWords
            p_objDBAlphaWords = New PTDBServerDNET.clsDBAlphaWords

            If mRecDBCIDWords Is Nothing Then
                mRecDBCIDWords = New ADODB.Recordset
                mRecDBCIDWords = p_objDBAlphaWords.CIDWords
                p_objDBAlphaWords = Nothing
            End If

            DBCID = mRecDBCIDWords

        End Get
    End Property

    ''' <summary>
    ''' The group id is used only when the cache is empty. A later call with another id gets the
    ''' rows of the first group loaded.
    ''' </summary>
    Private ReadOnly Property DBAlphaWords(ByVal word_group_id As Integer) As ADODB.Recordset
        Get
            Dim p_objDBAlphaWords As PTDBServerDNET.clsDBAlphaWords
            p_objDBAlphaWords = New PTDBServerDNET.clsDBAlphaWords

            If mRecDBAlphaWords Is Nothing Then
                mRecDBAlphaWords = New ADODB.Recordset
                mRecDBAlphaWords = p_objDBAlphaWords.NorvibexWords(word_group_id)
                p_objDBAlphaWords = Nothing
            End If

            DBAlphaWords = mRecDBAlphaWords

        End Get
    End Property

    Public ReadOnly Property NorvibexWords(ByVal word_group_id As Integer) As ADODB.Recordset
        Get
            Dim p_objRecDBAlphaWords As ADODB.Recordset 'local copy

            ' Group 2 returns Nothing without filling any cache.
            If word_group_id = 2 Then Exit Property

            If mRecNorvibexWords Is Nothing Then
                mRecNorvibexWords = New ADODB.Recordset
                mRecNorvibexWords = make_AlphaWord_recordset()

                p_objRecDBAlphaWords = New ADODB.Recordset
                p_objRecDBAlphaWords = DBAlphaWords(word_group_id)

                ' The shared source cursor may be left at EOF by the other property's walk, so it
                ' is rewound first. An empty recordset has BOF and EOF both true and is skipped,
                ' since MoveFirst fails on it.
                If Not (p_objRecDBAlphaWords.BOF And p_objRecDBAlphaWords.EOF) Then p_objRecDBAlphaWords.MoveFirst()

                With mRecNorvibexWords
                    .Open()

                    Do While Not p_objRecDBAlphaWords.EOF
                        ' Rows without a zone number are dropped. For example, a word with only a
                        ' relay number appears in VoicedWords but not here.
                        If Not IsDBNull(p_objRecDBAlphaWords.Fields("zone_alpha_num").Value) Then
                            .AddNew()
                            .Fields("index_num").Value = p_objRecDBAlphaWords.Fields("zone_alpha_num").Value
                            .Fields("word").Value = p_objRecDBAlphaWords.Fields("word").Value
                            .Fields("spoken").Value = p_objRecDBAlphaWords.Fields("zone_spoken").Value
                            .Update()
                        End If
                        p_objRecDBAlphaWords.MoveNext()
                    Loop

                End With

                p_objRecDBAlphaWords = Nothing
            End If

            NorvibexWords = mRecNorvibexWords

        End Get
    End Property

    Public ReadOnly Property CIDWords() As ADODB.Recordset
        Get
            CIDWords = DBCID
        End Get
    End Property

    Public ReadOnly Property VoicedWords(ByVal word_group_id As Integer) As ADODB.Recordset
        Get
            Dim p_objRecDBAlphaWords As ADODB.Recordset 'local copy

            ' Group 2 returns Nothing, as in NorvibexWords.
            If word_group_id = 2 Then Exit Property

            If mRecVoicedWords Is Nothing Then
                mRecVoicedWords = New ADODB.Recordset
                mRecVoicedWords = make_AlphaWord_recordset()

                p_objRecDBAlphaWords = New ADODB.Recordset
                p_objRecDBAlphaWords = DBAlphaWords(word_group_id)

                If Not (p_objRecDBAlphaWords.BOF And p_objRecDBAlphaWords.EOF) Then p_objRecDBAlphaWords.MoveFirst()

                With mRecVoicedWords
                    .Open()

                    Do While Not p_objRecDBAlphaWords.EOF
                        ' Same copy as NorvibexWords, but keyed by relay_alpha_num, and spoken is
                        ' left unset.
                        If Not IsDBNull(p_objRecDBAlphaWords.Fields("relay_alpha_num").Value) Then
                            .AddNew()
                            .Fields("index_num").Value = p_objRecDBAlphaWords.Fields("relay_alpha_num").Value
                            .Fields("word").Value = p_objRecDBAlphaWords.Fields("word").Value
                            .Update()
                        End If
                        p_objRecDBAlphaWords.MoveNext()
                    Loop

                End With

                p_objRecDBAlphaWords = Nothing
            End If

            VoicedWords = mRecVoicedWords

        End Get
    End Property

    ''' <summary>
    ''' Builds an unconnected, unopened recordset. The three fields must be appended before Open,
    ''' which the callers do before adding rows in memory.
    ''' </summary>
    Private Function make_AlphaWord_recordset() As ADODB.Recordset
        Const c_sModule As String = "make_AlphaWord_recordset"
        Dim p_objADORecordSet As ADODB.Recordset

        LogTraceInfo(0, "PTServer->clsAlphaWords->" & c_sModule, "Function Entry")

        p_objADORecordSet = New ADODB.Recordset

        With p_objADORecordSet
            .Fields.Append("index_num", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("word", ADODB.DataTypeEnum.adBSTR, 16)
            .Fields.Append("spoken", ADODB.DataTypeEnum.adInteger)
        End With

        make_AlphaWord_recordset = p_objADORecordSet
        p_objADORecordSet = Nothing

        LogTraceInfo(0, "PTServer->clsAlphaWords->" & c_sModule, "Function Exit")

    End Function

    ''' <summary>
    ''' Clears all four caches, so a later read reloads from the database.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        If Not mRecNorvibexWords Is Nothing Then
            mRecNorvibexWords = Nothing
        End If

        If Not mRecVoicedWords Is Nothing Then
            mRecVoicedWords = Nothing
        End If

        If Not mRecDBAlphaWords Is Nothing Then
            mRecDBAlphaWords = Nothing
        End If

        If Not mRecDBCIDWords Is Nothing Then
            mRecDBCIDWords = Nothing
        End If

    End Sub
End Class
