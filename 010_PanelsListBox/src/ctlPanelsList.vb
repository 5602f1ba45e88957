''' <summary>
''' Two drop-down lists, panel name and its revisions, of the supported panel types, filled from the
''' product list when the control loads. ChangeId tells of a new choice: nRevID 1 when the revision
''' changed (0 when only the name did), nEventType how (CntlEvents), varData the new panel_type_rev_id.
''' </summary>
<System.Runtime.InteropServices.ProgId("PanelsListBox.ctlPanelsList")> Public Class ctlPanelsList
    Inherits UserControl

    ''' <summary>
    ''' Code is set only inside the panel_type_rev_id setter while it makes its selection. Combo is
    ''' the value at every other time.
    ''' </summary>
    Public Enum CntlEvents
        Code = 1
        Combo = 3
    End Enum

    Public Class ChangeIdEventArgs
        Inherits EventArgs
        Public nRevID As Short
        Public nEventType As Short
        Public varData As Object
        Public Sub New(ByVal nRevID As Short, ByVal nEventType As Short, ByVal varData As Object)
            Me.nRevID = nRevID
            Me.nEventType = nEventType
            Me.varData = varData
        End Sub
    End Class

    ''' <summary>
    ''' cboName's handler raises this with nRevID 0 only in Combo mode, and varData is then the
    ''' previous mRevId. cboRev's handler raises it with nRevID 1 and the newly chosen id.
    ''' </summary>
    Public Event ChangeId(ByVal sender As Object, ByVal e As ChangeIdEventArgs)

    Private WithEvents cboName As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private WithEvents cboRev As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    ''' <summary>
    ''' This stays Nothing until RefreshList runs. Both handlers and the setter move its cursor.
    ''' </summary>
    Private recPanels As ADODB.Recordset
    ''' <summary>
    ''' This list runs parallel to cboName's items: item i shows the name whose id is mNameIds(i),
    ''' and each id appears once.
    ''' </summary>
    Private mNameIds As New List(Of Integer)
    ''' <summary>
    ''' This list runs parallel to cboRev's items and is rebuilt each time the name selection
    ''' changes.
    ''' </summary>
    Private mRevIds As New List(Of Integer)
    Private mRevId As Integer
    Private mSideBySide As Boolean
    Private mEventType As CntlEvents = CntlEvents.Combo

    Public Sub New()
        Controls.Add(cboName)
        Controls.Add(cboRev)
        ' Setting this runs OnResize, so the stacked layout applies from construction.
        SideBySide = False
    End Sub

    Private Sub ctlPanelsList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        RefreshList()
    End Sub

    ''' <summary>
    ''' Reads the product list again and shows the current panel type in it.
    ''' </summary>
    Public Sub RefreshList()
        ' The supported-panel globals are loaded only while still empty.
        If g_strPanelsSupported = "" Then GetPanelsSupported(g_strPanelsSupported, g_strCompaniesSupported)
        recPanels = get_panels_recordset()
        cboName.Items.Clear()
        mNameIds.Clear()
        Do While Not recPanels.EOF
            ' Only the first row of each name id adds an item, so names appear in the order they
            ' first occur.
            If Not mNameIds.Contains(recPanels.Fields("panel_name_id").Value) Then
                mNameIds.Add(recPanels.Fields("panel_name_id").Value)
                cboName.Items.Add("" & recPanels.Fields("Panel_Name_Text").Value)
            End If
            recPanels.MoveNext()
        Loop
        ' Assigning the stored id again selects it in the freshly built lists.
        panel_type_rev_id = mRevId
    End Sub

    ' The revisions of the chosen panel name.
    Private Sub cboName_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboName.SelectedIndexChanged
        cboRev.Items.Clear()
        mRevIds.Clear()
        ' A cleared name selection, as the setter makes, leaves the revision list empty and raises
        ' nothing.
        If cboName.SelectedIndex < 0 Then Exit Sub
        recPanels.MoveFirst()
        Do While Not recPanels.EOF
            If recPanels.Fields("panel_name_id").Value = mNameIds(cboName.SelectedIndex) Then
                mRevIds.Add(recPanels.Fields("panel_type_rev_id").Value)
                cboRev.Items.Add("" & recPanels.Fields("panel_rev_text").Value)
            End If
            recPanels.MoveNext()
        Loop
        ' Each listed name came from at least one row, so the revision list has an item for index
        ' 0. Selecting it fires cboRev's handler, which raises a second ChangeId with nRevID 1. In
        ' Code mode the setter picks the revision itself.
        If mEventType = CntlEvents.Combo Then
            RaiseEvent ChangeId(Me, New ChangeIdEventArgs(0, mEventType, mRevId))
            cboRev.SelectedIndex = 0
        End If
    End Sub

    Private Sub cboRev_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboRev.SelectedIndexChanged
        ' A -1 index leaves mRevId unchanged.
        If cboRev.SelectedIndex < 0 Then Exit Sub
        mRevId = mRevIds(cboRev.SelectedIndex)
        RaiseEvent ChangeId(Me, New ChangeIdEventArgs(1, mEventType, mRevId))
    End Sub

    Public Property panel_type_rev_id() As Integer
        Get
            Return mRevId
        End Get
        Set(ByVal Value As Integer)
            ' The value is stored even before the lists exist; RefreshList applies it on Load.
            mRevId = Value
            If recPanels Is Nothing Then Exit Property
            ' Code mode stops cboName's handler from raising nRevID 0 and from picking the first
            ' revision. cboRev's event still fires, with nEventType Code.
            mEventType = CntlEvents.Code
            ' Clearing first makes setting the name index fire its handler even when the same name
            ' is chosen again, so mRevIds is rebuilt before IndexOf runs.
            cboName.SelectedIndex = -1
            recPanels.MoveFirst()
            ' Find searches forward from the current row, so MoveFirst makes it cover the whole
            ' set. With no match both lists stay empty and IsValid is False.
            recPanels.Find("panel_type_rev_id=" & Value)
            If Not recPanels.EOF Then
                cboName.SelectedIndex = mNameIds.IndexOf(recPanels.Fields("panel_name_id").Value)
                cboRev.SelectedIndex = mRevIds.IndexOf(Value)
            End If
            mEventType = CntlEvents.Combo
        End Set
    End Property

    Public ReadOnly Property Panel_rev_text() As String
        Get
            Return cboRev.Text
        End Get
    End Property

    Public ReadOnly Property panel_name_id() As Integer
        Get
            Return If(cboName.SelectedIndex < 0, 0, mNameIds(cboName.SelectedIndex))
        End Get
    End Property

    ''' <summary>
    ''' True when panel_type_rev_id is one of the listed panel types.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            ' An id absent from the list leaves cboRev at -1, so this is False even though mRevId
            ' holds that id.
            Return cboRev.SelectedIndex >= 0 AndAlso mRevIds(cboRev.SelectedIndex) = mRevId
        End Get
    End Property

    Public Property EnablePanelName() As Boolean
        Get
            Return cboName.Enabled
        End Get
        Set(ByVal Value As Boolean)
            cboName.Enabled = Value
        End Set
    End Property

    Public Property EnableRev() As Boolean
        Get
            Return cboRev.Enabled
        End Get
        Set(ByVal Value As Boolean)
            cboRev.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' The two lists side by side (name left, revision right), else the revision below the name.
    ''' </summary>
    Public Property SideBySide() As Boolean
        Get
            Return mSideBySide
        End Get
        Set(ByVal Value As Boolean)
            mSideBySide = Value
            ' The new layout is applied at once.
            OnResize(EventArgs.Empty)
        End Set
    End Property

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        If mSideBySide Then
            ' With Width 200, the name box spans 0 to 98 and the revision box starts at 102 with
            ' width 200-100-2 = 98, leaving a 4-pixel gap. With 201, the revision box is 99 wide
            ' and ends at 201.
            cboName.SetBounds(0, 0, Width \ 2 - 2, cboName.Height)
            cboRev.SetBounds(Width \ 2 + 2, 0, Width - Width \ 2 - 2, cboRev.Height)
        Else
            cboName.SetBounds(0, 0, Width, cboName.Height)
            ' The revision box sits 4 pixels below the name box.
            cboRev.SetBounds(0, cboName.Height + 4, Width, cboRev.Height)
        End If
    End Sub
End Class
