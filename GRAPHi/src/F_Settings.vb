''' <summary>
''' A settings dialog for the graph form. On Load it copies the legend, MPI, theme, drawing,
''' font-size and separator options from the owning F_Graph and from Config into its controls.
''' Clicking OK writes them back, and Cancel writes nothing. Load also records the starting theme,
''' font size and list separator. After the dialog closes, the caller can read FontSizeChanged,
''' ThemeChanged and SeppChanged to see whether OK changed those values.
''' </summary>
Public Class F_Settings
    Private OldTheme As String
    Private OldFontS As Int16
    Private MyForm As F_Graph
    Private OldListSepp As Integer
    Public Sub New(ByRef GF As F_Graph)
        InitializeComponent()
        MyForm = GF                                                                     'Form speichern
        ' When the Themes list is empty, the combo is disabled. Load then skips selecting a theme,
        ' and OK leaves ColTheme untouched.
        If Themes.Count = 0 Then CbTheme.Enabled = False
        For Each Tmp As String In Themes
            CbTheme.Items.Add(Tmp)
        Next
    End Sub

    Private Sub F_Settings_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        CbLeg.Checked = MyForm.bLeg                                                        'Einstellungen übertragen
        CbLegUnits.Checked = MyForm.bLegUnit
        CbLegChSrc.Checked = MyForm.bLegSource
        CbLegFileList.Checked = MyForm.bLegFileList
        ' One of the two radio buttons is always checked, so a False bLegLabels selects the
        ' file-name option.
        If MyForm.bLegLabels Then RbLabel.Checked = True Else RbFileName.Checked = True
        CbFullpath.Checked = MyForm.bLegFLfull
        If CbTheme.Enabled Then
            OldTheme = MyForm.ColTheme
            CbTheme.SelectedItem = OldTheme
        End If
        ' True maps to index 0 and False to index 1. OK reverses this by testing SelectedIndex =
        ' 0.
        If Config.InstDraw Then CbInstDraw.SelectedIndex = 0 Else CbInstDraw.SelectedIndex = 1
        NumFontS.Value = Config.FontSize
        OldFontS = Config.FontSize
        ' CheckedChanged fires only when the value actually changes. Setting the panel here keeps
        ' it in step even if CbLeg already held this value.
        PanelLeg.Enabled = MyForm.bLeg
        ChMPIcoords.Checked = MyForm.bMPIcoords
        ChMPIvalues.Checked = MyForm.bMPIpickVal
        ChMPIguides.Checked = MyForm.bMPIguidelines
        ' Each combo index is the setting plus one, so a setting of -1 lands on index 0 and a
        ' setting of 2 on index 3. OK subtracts one again.
        CbSepp.SelectedIndex = Config.DefSepp + 1
        CbDec.SelectedIndex = Config.DefDec + 1
        OldListSepp = Config.DefSepp
    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        'Aktionen
        MyForm.bLeg = CbLeg.Checked                                                         'Einstellungen übertragen
        MyForm.bLegUnit = CbLegUnits.Checked
        MyForm.bLegSource = CbLegChSrc.Checked
        MyForm.bLegFileList = CbLegFileList.Checked
        MyForm.bLegLabels = RbLabel.Checked
        MyForm.bLegFLfull = CbFullpath.Checked
        If CbTheme.Enabled Then MyForm.ColTheme = CbTheme.SelectedItem
        Config.InstDraw = (CbInstDraw.SelectedIndex = 0)
        Config.FontSize = NumFontS.Value
        MyForm.bMPIcoords = ChMPIcoords.Checked
        MyForm.bMPIpickVal = ChMPIvalues.Checked
        MyForm.bMPIguidelines = ChMPIguides.Checked
        ' The MPI flags just written to the form are copied into Config as well.
        Config.initMPIcoords = MyForm.bMPIcoords
        Config.initMPIpickVal = MyForm.bMPIpickVal
        Config.initMPIguidelines = MyForm.bMPIguidelines
        Config.DefSepp = CbSepp.SelectedIndex - 1
        Config.DefDec = CbDec.SelectedIndex - 1
        'Ende
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        ' Nothing is written back, so all three changed properties stay False.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CbLeg_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CbLeg.CheckedChanged
        PanelLeg.Enabled = CbLeg.Checked
    End Sub

    Private Sub CbLegChSrc_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CbLegChSrc.CheckedChanged
        PanelRadios.Enabled = CbLegChSrc.Checked
    End Sub

    Private Sub CbLegFileList_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CbLegFileList.CheckedChanged
        CbFullpath.Enabled = CbLegFileList.Checked
    End Sub

    Public ReadOnly Property FontSizeChanged() As Boolean
        Get
            ' The comparison uses Config's current value, so the result reflects only what OK
            ' wrote.
            Return (OldFontS <> Config.FontSize)
        End Get
    End Property

    Public ReadOnly Property ThemeChanged() As Boolean
        Get
            ' With no themes the combo is disabled and OldTheme is never set, so this is always
            ' False then.
            Return (CbTheme.Enabled AndAlso OldTheme <> MyForm.ColTheme)
        End Get
    End Property

    Public ReadOnly Property SeppChanged() As Boolean
        Get
            ' Only the list separator is tracked. A change to the decimal setting does not affect
            ' this result.
            Return (OldListSepp <> Config.DefSepp)
        End Get
    End Property

End Class
