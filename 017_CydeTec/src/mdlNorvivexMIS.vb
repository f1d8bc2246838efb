' Holds form helpers: keystroke filters, a combo-box type-ahead search driven by key events, and
' launchers that relabel and show the one shared code/description form. Option Compare Text makes
' the string comparisons in this module case-insensitive.
Option Compare Text
Module mdlNorvivexMIS
    Public connect As New clsSQLConnection
    ''' <summary>
    ''' Packs the date 1300/01/01 as yyyymmdd: 1300*10000 + 1*100 + 1.
    ''' </summary>
    Public iFarsiDate As Integer = 13000101 ' from 1300/01/01 to

    ''' <summary>
    ''' Selects the first item that starts with the typed text and highlights the completed
    ''' remainder. If no item matches, it drops the last character and searches again, until it
    ''' finds a match or the text is empty. With item Tehran and text Tez, it retries with Te,
    ''' selects Tehran and highlights hran.
    ''' </summary>
    Public Sub ComboSearch(ByVal cmb As ComboBox, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then Exit Sub

        If cmb.Text <> "" And e.KeyValue = Keys.Back Then cmb.Text = Mid(cmb.Text, 1, Len(cmb.Text) - 1)

        If (cmb.Text <> "") Then
            Dim s As String = cmb.Text
            cmb.SelectedIndex = cmb.FindString(s)
            If cmb.SelectedIndex = -1 Then
                cmb.Text = Mid(cmb.Text, 1, Len(cmb.Text) - 1)
                ComboSearch(cmb, e)
            Else
                cmb.SelectionStart = s.Length
                cmb.SelectionLength = cmb.Text.Length - s.Length
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each launcher sets the caption, label, column 1 header and frmName on the same shared
    ''' instance before calling Show, so the last launcher run decides what that form displays.
    ''' </summary>
    Public Sub frmCity()
        frmCdDes.GlobalForm.Text = "معرفی شهرها"
        frmCdDes.GlobalForm.lblDes.Text = " نام شهر"
        frmCdDes.GlobalForm.lvCdDes.Columns.Item(1).Text = " شهر ها"
        frmCdDes.GlobalForm.frmName = "City"
        frmCdDes.GlobalForm.Show()
    End Sub
    Public Sub frmCJobGroup()
        frmCdDes.GlobalForm.Text = "معرفی گروه شغلی شرکت ها"
        frmCdDes.GlobalForm.lblDes.Text = " نام گروه"
        frmCdDes.GlobalForm.lvCdDes.Columns.Item(1).Text = "گروه های شغلی"
        frmCdDes.GlobalForm.frmName = "CJobGroup"
        frmCdDes.GlobalForm.Show()

    End Sub
    Public Sub frmPJobTitle()
        frmCdDes.GlobalForm.Text = "معرفی سمت ها"
        frmCdDes.GlobalForm.lblDes.Text = " نام سمت"
        frmCdDes.GlobalForm.lvCdDes.Columns.Item(1).Text = "سمت ها"
        frmCdDes.GlobalForm.frmName = "PJobTitle"
        frmCdDes.GlobalForm.Show()
    End Sub
    Public Sub frmInventory()
        frmCdDes.GlobalForm.Text = "معرفی انبار"
        frmCdDes.GlobalForm.lblDes.Text = " نام انبار"
        frmCdDes.GlobalForm.lvCdDes.Columns.Item(1).Text = "انبارها"
        frmCdDes.GlobalForm.frmName = "Inventory"
        frmCdDes.GlobalForm.Show()
    End Sub

    Public Sub BylawView()

    End Sub

    Public Sub frmCompanyUnit()
        frmCdDes.GlobalForm.Text = " معرفی واحدهای شرکت"
        frmCdDes.GlobalForm.lblDes.Text = " نام واحد"
        frmCdDes.GlobalForm.lvCdDes.Columns(1).Text = "واحدها"
        frmCdDes.GlobalForm.frmName = "CompanyUnit"
        frmCdDes.GlobalForm.Show()
    End Sub

    ''' <summary>
    ''' Lets Backspace (8) and Enter (13) through and suppresses any code outside 47 to 57, which
    ''' covers '/' and the digits. It always returns True, so the result tells callers nothing.
    ''' </summary>
    Public Function IsNo(ByVal iCd As Integer, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If iCd = 8 Or iCd = 13 Then
        ElseIf iCd < 47 Or iCd > 57 Then
            e.Handled = True

        End If
        Return True
    End Function
    ''' <summary>
    ''' Suppresses only the backtick, tilde and pipe keys; the True result carries no information.
    ''' </summary>
    Public Function Check_Text(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "`" Or e.KeyChar = "~" Or e.KeyChar = "|" Then
            e.Handled = True
        End If
        Return True
    End Function

End Module
