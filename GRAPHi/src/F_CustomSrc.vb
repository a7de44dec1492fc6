''' <summary>
''' Edits the list of computed channels held in CustomSrc.Arrays, one list box entry per
''' cCustomArray showing its header and unit. When the selection changes, text box edits are saved
''' into the previously selected array by GUItoArray, and then the new array is loaded by
''' ArrayToGUI. FuncStrChanged and HeadUnitChanged decide whether FunctionStr is reassigned or only
''' Changed is set. EventLock keeps the selection handler out while a list entry is being rewritten.
''' Field references come from Fieldpicker, and formula templates use [INS1]/[INS2] placeholders
''' that later insertions fill.
''' </summary>
Public Class F_CustomSrc
    Private MeInit As Boolean
    ''' <summary>
    ''' The array currently shown in the text boxes; GUItoArray writes into it, so it must always
    ''' correspond to LastSelIndex.
    ''' </summary>
    Private SelCustAr As cCustomArray
    ''' <summary>
    ''' Index of the array whose values are in the editor; -1 means none, and GUItoArray then saves
    ''' nothing.
    ''' </summary>
    Private LastSelIndex As Integer

    Private FuncStrChanged As Boolean   'Formel im GUI verändert
    Private HeadUnitChanged As Boolean  'Header oder Unit verändert

    Private EventLock As Boolean    ' soll ListBox-Events sperren        

    'Konstanten für Einfügung der Referenzwerte in Formel
    Const sInsertPtTest As String = "[INS"           'nur auf das Vorhandensein dieses Strings testen
    Const sInsertPt1 As String = "[INS1]"
    Const sInsertPt2 As String = "[INS2]"


    Public Sub New()
        InitializeComponent()
        MeInit = False
        EventLock = False
    End Sub

    Private Sub F_CustomSrc_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Reset so that the selection change triggered below does not save the still empty text
        ' boxes into an array.
        LastSelIndex = -1
        If Not MeInit Then
            MeInit = True
        End If

        LbChannels.Items.Clear()

        ' CustomSrc.Arrays and the list box stay index-aligned, so list position i always refers
        ' to Arrays(i).
        For i As Int16 = 1 To CustomSrc.Arrays.Count
            LbChannels.Items.Add(CustomSrc.Arrays(i - 1).Header & " " & CustomSrc.Arrays(i - 1).Unit)
        Next i

        LastSelIndex = -1
        ' Raises SelectedIndexChanged, which loads the first array into the editor.
        LbChannels.SelectedIndex = 0

    End Sub

    Private Sub F_CustomSrc_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' nicht knlappen gleich editieren können! sonst nervt der auto-capitalize des Name-Textfeldes
        TbHead.Focus()

    End Sub

    Private Sub F_CustomSrc_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        GUItoArray()      ' nichts verlieren
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub


    Private Sub LbChannels_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LbChannels.SelectedIndexChanged

        If EventLock Then Exit Sub

        'ausgewählter Kanal wurde geändert

        GUItoArray()               '-- eventuelle Änderungen am bisherigen Kanal sichern

        LastSelIndex = LbChannels.SelectedIndex
        If LastSelIndex = -1 Then
            SelCustAr = Nothing     ' alles clearn

            TbHead.Text = ""
            TbUnit.Text = ""
            TbFunctString.Text = ""
            BtInsert.Enabled = False
            CbAcc.Checked = False

        Else

            BtInsert.Enabled = True

            SelCustAr = CustomSrc.Arrays(LastSelIndex)    '-- neues Custom-Array anzeigen
            ArrayToGUI()                ' ... auf Screen
        End If
        ' ArrayToGUI fires the TextChanged handlers and sets both flags, so they are cleared here;
        ' merely loading a channel is not treated as an edit.
        FuncStrChanged = False
        HeadUnitChanged = False
    End Sub

    Private Sub TbFunctString_TextChanged(sender As Object, e As EventArgs) Handles TbFunctString.TextChanged
        FuncStrChanged = True
    End Sub

    Private Sub BtChAdd_Click(sender As Object, e As EventArgs) Handles BtChAdd.Click
        ' Selecting the new entry saves the old channel and loads the new one through
        ' SelectedIndexChanged.
        Dim CustAr As New cCustomArray(CustomSrc)
        CustomSrc.Arrays.Add(CustAr)
        LbChannels.Items.Add(CustAr.Header & " " & CustAr.Unit)
        LbChannels.SelectedIndex = LbChannels.Items.Count - 1
    End Sub

    Private Sub BtChRemove_Click(sender As Object, e As EventArgs) Handles BtChRemove.Click
        'lösch aktuellen Eintrag
        If LbChannels.SelectedIndex = -1 Or LbChannels.Items.Count = 1 Then Exit Sub
        ' The last remaining entry is never removed. Removing item 2 selects item 1; removing item
        ' 0 sets -1, which clears the editor.
        Dim si As Int32 = LbChannels.SelectedIndex
        CustomSrc.Arrays.RemoveAt(si)
        LbChannels.Items.RemoveAt(si)
        LbChannels.SelectedIndex = si - 1

    End Sub


    Private Sub ArrayToGUI()
        TbHead.Text = SelCustAr.Header
        TbUnit.Text = SelCustAr.Unit
        TbFunctString.Text = SelCustAr.FunctionStr
        CbAcc.Checked = SelCustAr.Accumulate
    End Sub

    ''' <summary>
    ''' Header, unit and accumulate flag are always copied back. FunctionStr is reassigned only
    ''' after the formula was edited, because that assignment refreshes replaced values. A pure
    ''' header or unit change just sets Changed.
    ''' </summary>
    Private Sub GUItoArray()
        If LastSelIndex = -1 Then Exit Sub   'nichts gewählt
        SelCustAr.Header = TbHead.Text
        SelCustAr.Unit = TbUnit.Text
        SelCustAr.Accumulate = CbAcc.Checked

        If FuncStrChanged Then
            SelCustAr.FunctionStr = TbFunctString.Text      'ändert Liste, refreshed replaced Werte
        ElseIf HeadUnitChanged Then
            SelCustAr.Changed = True                        'nur angezeigte Formel ändert, kommt von Namensänderung
        End If

    End Sub

    'Darstellung der Listbox anpassen
    Private Sub SetSelItemName(ByVal i As Int32, ByVal SelectItem As Boolean)

        ' Rewriting the entry would otherwise run the selection handler, which would save, reload
        ' and reset the change flags partway through typing.
        EventLock = True    ' keine Events von Listbox auf eigene Tätigkeit reagieren lassen

        ' Inserts the new text at i and removes the old entry, which has shifted to i+1.
        LbChannels.Items.Insert(i, TbHead.Text & " " & TbUnit.Text)
        LbChannels.Items.RemoveAt(i + 1)

        If SelectItem Then
            ' Removing the selected entry drops the selection, so it is restored here.
            LbChannels.SelectedIndex = i
        End If

        EventLock = False   'ab jetzt sollen die Event wieder kommen

    End Sub


    ''' <summary>
    ''' Every keystroke renames the list entry immediately.
    ''' </summary>
    Private Sub TbHead_TextChanged(sender As Object, e As EventArgs) Handles TbHead.TextChanged
        If LbChannels.SelectedIndex > -1 Then
            SetSelItemName(LbChannels.SelectedIndex, True)
            HeadUnitChanged = True
        End If
    End Sub

    Private Sub TbUnit_TextChanged(sender As Object, e As EventArgs) Handles TbUnit.TextChanged
        If LbChannels.SelectedIndex > -1 Then
            SetSelItemName(LbChannels.SelectedIndex, True)
            HeadUnitChanged = True
        End If
    End Sub

    '___________ Insert quell Channel, open picker, (optional formatierung) __________  
    Private Sub BtInsert_Click(sender As Object, e As EventArgs) Handles BtInsert.Click

        If Fieldpicker.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' SID 0 refers to these functions themselves and is refused.
        If Fieldpicker.PickedField.SID = 0 Then ' eigenes Source kann noch nicht wählbar sein
            MsgBox("Cannot refer to other functions (-_-;)")
            Exit Sub
        End If

        Dim col As Int32 = Fieldpicker.PickedField.ColNr

        Dim bField = "["    ' Kompositum zusammensetzen [Gnnn+d]
        ' Mid is 1-based, so SID 1 gives A, SID 2 gives B. For example, SID 3 with ColNr 7 builds
        ' "[C007+0]".
        bField &= Mid("fABCDEFGHIJKLMNOPQRSTUVWXYZ", Fieldpicker.PickedField.SID + 1, 1)
        bField &= col.ToString("000") & "+0"
        bField &= "]"

        ' The caret is captured before Text is reassigned, because reassigning it moves the caret.
        Dim InsOffset As Int32 = TbFunctString.SelectionStart   ' mit Dim da sonst problem bei schrägem assign nachher


        Dim NoTag As Boolean
        ' Beide Referenzen kommen in einen String
        Dim sFunc As String = Trim(TbFunctString.Text)
        ' Aufspalten, falls nötig 1 oder 2 (4 geht auch ein)
        If sFunc.Contains(sInsertPtTest) Then
            ' Only the first tag found is filled, and every occurrence of that tag is replaced. A
            ' template with both tags therefore needs two insertions, first [INS1] and then
            ' [INS2].
            If sFunc.Contains(sInsertPt1) Then
                TbFunctString.Text = sFunc.Replace(sInsertPt1, bField)
                NoTag = False
            ElseIf sFunc.Contains(sInsertPt2) Then
                TbFunctString.Text = sFunc.Replace(sInsertPt2, bField)
                NoTag = False
            Else
                ' Text contains "[INS" but neither exact tag, so the reference is inserted at the
                ' caret instead.
                NoTag = True
            End If
        Else
            NoTag = True
        End If

        If NoTag Then
            ' Uses the untrimmed text, so InsOffset still matches the caret position; the caret is
            ' then placed right after the inserted token.
            TbFunctString.Text = TbFunctString.Text.Insert(InsOffset, bField)
            TbFunctString.SelectionStart = InsOffset + Len(bField)
            TbFunctString.SelectionLength = 0
        Else

            TbFunctString.SelectionStart = Len(TbFunctString.Text)
        End If
        ' name und format übernehmen
        If TbHead.Text = "New" And TbUnit.Text = "[]" Then
            TbHead.Text = Fieldpicker.PickedField.Header
            TbUnit.Text = Fieldpicker.PickedField.Unit
        End If
        TbFunctString.Focus()

    End Sub

#Region "Function Templates"

    Private Sub BtFunctTempl_Click(sender As Object, e As EventArgs) Handles BtFunctTempl.Click
        ' The template menu opens at the mouse position.
        CmFncTempl.Show(System.Windows.Forms.Cursor.Position)
    End Sub

    Private Sub NormalizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NormalizeToolStripMenuItem.Click
        'max/min Werte anfragen, einsetzen, Unit anpassen?  ' ValMax , verwendet 1 INS variable

        Dim MinBound As String = InputBox("Lower Boundary", "Normalize")
        ' A cancelled or non-numeric entry aborts without touching the formula.
        If MinBound = "" Then Exit Sub
        If Not IsNumeric(MinBound) Then Exit Sub

        Dim MaxBound As String = InputBox("Upper Boundary", "Normalize")
        If MaxBound = "" Then Exit Sub
        If Not IsNumeric(MaxBound) Then Exit Sub

        Dim RefStr As String

        ' A formula that is just one reference becomes the operand; otherwise [INS1] is left for a
        ' later insertion. For example, "[A003+0]" with bounds 0 and 10 gives
        ' "([A003+0]-0)/(10-0)".
        If FcStrIsLink() Then       'der erste bisherige Eintrag wird als Refernz übernommen
            RefStr = Trim(TbFunctString.Text)
        Else
            RefStr = sInsertPt1
        End If

        TbFunctString.Text = "(" & RefStr & "-" & MinBound & ")/(" & MaxBound & "-" & MinBound & ")"
        ' The unit is only set while it is still the empty "[]".
        If TbUnit.Text = "[]" Then TbUnit.Text = "[-]"

    End Sub

    Private Sub DeNormalizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeNormalizeToolStripMenuItem.Click

        Dim MinBound As String = InputBox("Lower Boundary", "De-Normalize")
        If MinBound = "" Then Exit Sub
        If Not IsNumeric(MinBound) Then Exit Sub

        Dim MaxBound As String = InputBox("Upper Boundary", "De-Normalize")
        If MaxBound = "" Then Exit Sub
        If Not IsNumeric(MaxBound) Then Exit Sub

        Dim RefStr As String

        If FcStrIsLink() Then       'der erste bisherige Eintrag wird als Refernz übernommen
            RefStr = Trim(TbFunctString.Text)
        Else
            RefStr = sInsertPt1
        End If

        ' Inverse of Normalize: with [INS1] and bounds 0 and 10, the result is "[INS1]*(10-0)+0".
        TbFunctString.Text = RefStr & "*(" & MaxBound & "-" & MinBound & ")+" & MinBound


    End Sub

    Private Sub VariationInPercentagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VariationInPercentagesToolStripMenuItem.Click
        ' Relative change of INS1 against INS2 in percent; yields 0 when INS2 is zero instead of
        ' dividing by it.
        TbFunctString.Text = "100*If([INS2]=0,0,[INS1]/[INS2]-1)"
        If TbUnit.Text = "[]" Then TbUnit.Text = "[%]"
    End Sub

    Private Sub PekWNrpmMdNmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PekWNrpmMdNmToolStripMenuItem.Click
        ' INS2*2*pi/60 converts revolutions per minute to radians per second, and the unit is
        ' always overwritten with [Nm].
        TbFunctString.Text = "[INS1]*1000/([INS2] * 2 * 3.141592654 / 60)"
        TbUnit.Text = "[Nm]"
    End Sub


    ''' <summary>
    ''' True when the trimmed text starts with "[", ends with "]" and its second character is an
    ''' uppercase letter; Substring(1,26) drops the leading "f".
    ''' </summary>
    Private Function FcStrIsLink() As Boolean

        Dim sFunc As String = Trim(TbFunctString.Text)

        ' A bracket pair needs at least two characters.
        If Len(sFunc) < 2 Then Return False

        If Strings.Left(sFunc, 1) = "[" And Strings.Right(sFunc, 1) = "]" Then      ' Klammern
            If "fABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(1, 26).Contains(Mid(sFunc, 2, 1)) Then   ' liegt im erlaubten Rahmen
                Return True
            End If
        End If
        Return False

    End Function

#End Region

End Class
