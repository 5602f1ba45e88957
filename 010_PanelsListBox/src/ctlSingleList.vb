''' <summary>
''' One drop-down list of the supported panel types (panel name and revision), filled from the product
''' list when the control loads; panel_type_rev_id selects or reports the chosen one.
''' </summary>
<System.Runtime.InteropServices.ProgId("PanelsListBox.ctlSingleList")> Public Class ctlSingleList
    Inherits UserControl
    ''' <summary>
    ''' Dock Fill makes the combo take the control's whole width.
    ''' </summary>
    Private WithEvents cboPanels As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    ''' <summary>
    ''' This list runs parallel to the combo's items, so item i has the id mRevIds(i).
    ''' </summary>
    Private mRevIds As New List(Of Integer)
    Private mRevId As Integer

    Public Sub New()
        Controls.Add(cboPanels)
        ' The control is given the combo's height.
        Height = cboPanels.Height
    End Sub

    Private Sub ctlSingleList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim recPanels As ADODB.Recordset
        If g_strPanelsSupported = "" Then GetPanelsSupported(g_strPanelsSupported, g_strCompaniesSupported)
        recPanels = get_panels_recordset()
        ' Each row adds one item and one id with no grouping, so the two lists stay index-aligned.
        Do While Not recPanels.EOF
            cboPanels.Items.Add("" & recPanels.Fields("panel_rev_text").Value)
            mRevIds.Add(recPanels.Fields("panel_type_rev_id").Value)
            recPanels.MoveNext()
        Loop
        ' This applies an id that was set before Load.
        panel_type_rev_id = mRevId
    End Sub

    Private Sub cboPanels_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPanels.SelectedIndexChanged
        ' A -1 index keeps the last id.
        If cboPanels.SelectedIndex >= 0 Then mRevId = mRevIds(cboPanels.SelectedIndex)
    End Sub

    Public Property panel_type_rev_id() As Integer
        Get
            Return mRevId
        End Get
        Set(ByVal Value As Integer)
            mRevId = Value
            ' Before Load only the value is stored. An unknown id makes IndexOf give -1, which
            ' clears the selection while mRevId still holds that id.
            If mRevIds.Count > 0 Then cboPanels.SelectedIndex = mRevIds.IndexOf(Value)
        End Set
    End Property

    Public ReadOnly Property Panel_rev_text() As String
        Get
            Return cboPanels.Text
        End Get
    End Property

    Public ReadOnly Property ListCount() As Integer
        Get
            Return cboPanels.Items.Count
        End Get
    End Property

    Public Function Panel_rev_textAt(ByVal index As Integer) As String
        ' An index outside 0 to ListCount - 1 makes Items throw.
        Return cboPanels.Items(index)
    End Function

    ''' <summary>
    ''' This returns the same text as Panel_rev_textAt.
    ''' </summary>
    Public Function get_Panel_rev_textAt(ByVal index As Integer) As String
        Return Panel_rev_textAt(index)
    End Function

    Public Function panel_type_rev_idAt(ByVal index As Integer) As Integer
        Return mRevIds(index)
    End Function

    ''' <summary>
    ''' This returns the same id as panel_type_rev_idAt.
    ''' </summary>
    Public Function get_panel_type_rev_idAt(ByVal index As Integer) As Integer
        Return panel_type_rev_idAt(index)
    End Function
End Class
