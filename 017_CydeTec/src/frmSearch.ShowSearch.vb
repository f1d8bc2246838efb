Partial Public Class frmSearch

    ''' <summary>
    ''' Opens the advanced search on the page of target (records or call center, Gregorian or
    ''' Persian dates) for the list tab it will search.
    ''' </summary>
    Public Sub ShowSearch(ByVal target As enmSearchTraget, ByVal tab As EnumMdl.enmRecordListTabs)
        KeepDefaults()
        m_SearchTarget = target
        m_SearchTab = tab
        Select Case target
            Case enmSearchTraget.Gregorian
                tbSearch.SelectedTab = tbGR
            Case enmSearchTraget.Farsi
                tbSearch.SelectedTab = tbFR
            Case enmSearchTraget.CCGregorian
                tbSearch.SelectedTab = tbGCC
            Case enmSearchTraget.CCFarsi
                tbSearch.SelectedTab = tbFCC
        End Select
        Me.Show()
        Me.Activate()
    End Sub
End Class
