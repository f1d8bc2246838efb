' Declares the controls and a few private state fields of a search form, with no logic of its own.
' Because the class is Partial, these members are shared with every other part of frmSearch
' compiled with it. Each control is declared Friend WithEvents, so any part of the class can
' attach handlers with Handles clauses, and other code in the same assembly can reach the controls
' directly. The imports only bring namespaces into scope for this part of the class.
Imports System.Data.SqlClient
Imports Norvivex4FrameWork
Imports Norvivex3CompanyPerson
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The lowercase prefix of each control name matches its declared type: lbl for Label, txt for
    ''' TextBox, gb for GroupBox, rb for RadioButton, chk for CheckBox, cmb for ComboBox, pic for
    ''' PictureBox and nud for NumericUpDown. The letters after the prefix, such as G, F or CCG,
    ''' repeat across controls of the same kind.
    ''' </summary>
    Friend WithEvents lblcPhoneNumber As System.Windows.Forms.Label
    Friend WithEvents txtGPhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents gbGComment As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' rbGNoBlank, rbGBlank, rbGContain and txtGComment have exact counterparts in rbFNoBlank,
    ''' rbFBlank, rbFContain and txtFComment, so a change to one comment option usually has a
    ''' matching control in the other set.
    ''' </summary>
    Friend WithEvents rbGNoBlank As System.Windows.Forms.RadioButton
    Friend WithEvents rbGBlank As System.Windows.Forms.RadioButton
    Friend WithEvents txtGComment As System.Windows.Forms.TextBox
    Friend WithEvents rbGContain As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' tbGCC, tbFCC and tbFR are the only TabPage fields declared here.
    ''' </summary>
    Friend WithEvents tbGCC As System.Windows.Forms.TabPage
    Friend WithEvents tbFCC As System.Windows.Forms.TabPage
    Friend WithEvents tbFR As System.Windows.Forms.TabPage
    Friend WithEvents chkFOnlyFax As System.Windows.Forms.CheckBox
    Friend WithEvents gbFCidType As System.Windows.Forms.GroupBox
    Friend WithEvents rbFBothCid As System.Windows.Forms.RadioButton
    Friend WithEvents rbFDTMF As System.Windows.Forms.RadioButton
    Friend WithEvents rbFFSK As System.Windows.Forms.RadioButton
    Friend WithEvents gbFSaveDate As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents picFPchName As System.Windows.Forms.PictureBox
    Friend WithEvents btnFRefresh As System.Windows.Forms.Button
    Friend WithEvents picFchPFName As System.Windows.Forms.PictureBox
    Friend WithEvents picFCchName As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each of these three combo boxes is paired by name with a PictureBox: cmbFCchName with
    ''' picFCchName, cmbFchPFName with picFchPFName and cmbFPchName with picFPchName.
    ''' </summary>
    Friend WithEvents cmbFCchName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFchPFName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFPchName As System.Windows.Forms.ComboBox
    Friend WithEvents rbFC As System.Windows.Forms.RadioButton
    Friend WithEvents rbFP As System.Windows.Forms.RadioButton
    Friend WithEvents rbFCP As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The date, time, duration and ring inputs are declared as From/To pairs, for example dFTFrom
    ''' and dFTTo, nudFDurationFrom and nudFDurationTo, and nudFRingFrom and nudFRingTo.
    ''' </summary>
    Friend WithEvents dFTTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dFTFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents nudFDurationTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudFRingTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudFDurationFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents nudFRingFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlFCard As System.Windows.Forms.Panel
    Friend WithEvents tvFCard As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    ''' <summary>
    ''' chkFAll sits beside the individual direction boxes, and chkFOutgoingMissed, declared at the
    ''' end of the control list, belongs to the same set. Any code that treats the F call-type boxes
    ''' as a set therefore has to include that later field.
    ''' </summary>
    Friend WithEvents chkFAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkFIncommingMissed As System.Windows.Forms.CheckBox
    Friend WithEvents chkFInComming As System.Windows.Forms.CheckBox
    Friend WithEvents chkFOutComming As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents rbFNoBlank As System.Windows.Forms.RadioButton
    Friend WithEvents rbFBlank As System.Windows.Forms.RadioButton
    Friend WithEvents txtFComment As System.Windows.Forms.TextBox
    Friend WithEvents rbFContain As System.Windows.Forms.RadioButton
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCCGName As System.Windows.Forms.TextBox
    Friend WithEvents dCCGDTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtCCGCo As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents dCCGDFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents nudCCGDurationTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    ''' <summary>
    ''' The CCG call-type boxes, chkCCGTransfered, chkCCGInternal, chkCCGMissed, chkCCGOutComming
    ''' and chkCCGInComming, also have their own chkCCGAll. The spellings InComming and OutComming
    ''' must be used exactly as declared.
    ''' </summary>
    Friend WithEvents chkCCGAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkCCGTransfered As System.Windows.Forms.CheckBox
    Friend WithEvents chkCCGInternal As System.Windows.Forms.CheckBox
    Friend WithEvents chkCCGMissed As System.Windows.Forms.CheckBox
    Friend WithEvents chkCCGOutComming As System.Windows.Forms.CheckBox
    Friend WithEvents chkCCGInComming As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents nudCCGDurationFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtCCGCid As System.Windows.Forms.TextBox
    Friend WithEvents txtCCGPhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtCCGExt As System.Windows.Forms.TextBox
    Friend WithEvents dCCGTTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dCCGTFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtCCGRawMessages As System.Windows.Forms.TextBox
    Friend WithEvents btnGNewSearch As System.Windows.Forms.Button
    Friend WithEvents btnGSearch As System.Windows.Forms.Button
    Friend WithEvents btnFNewSearch As System.Windows.Forms.Button
    Friend WithEvents btnFSearch As System.Windows.Forms.Button
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents nudCCGRingTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents SetActiveCardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The creator and Q selectors appear once for the G set (cmbGCreator, cmbGQ) and once for the
    ''' F set (cmbFCreator, cmbFQ), and each has its own PictureBox.
    ''' </summary>
    Friend WithEvents cmbGCreator As System.Windows.Forms.ComboBox
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents picGQ As System.Windows.Forms.PictureBox
    Friend WithEvents PicFCreator As System.Windows.Forms.PictureBox
    Friend WithEvents cmbFCreator As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFQ As System.Windows.Forms.ComboBox
    Friend WithEvents PicFQ As System.Windows.Forms.PictureBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents cmbGQ As System.Windows.Forms.ComboBox
    Friend WithEvents picGCreator As System.Windows.Forms.PictureBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    ''' <summary>
    ''' dCCFFDFrom and dCCFFDTo are typed as Atf.UI.DateTimeSelector, unlike the other date fields,
    ''' which are standard DateTimePicker controls. Code that reads or sets them has to use that
    ''' library's members instead of the DateTimePicker API.
    ''' </summary>
    Friend WithEvents dCCFFDFrom As Atf.UI.DateTimeSelector
    Friend WithEvents dCCFFDTo As Atf.UI.DateTimeSelector
    Friend WithEvents lblcdCCFGFrom As System.Windows.Forms.Label
    Friend WithEvents lblcdCCFGTo As System.Windows.Forms.Label
    ''' <summary>
    ''' rbCCG and rbCCF are the two radio buttons whose names carry the CCG and CCF group letters
    ''' directly.
    ''' </summary>
    Friend WithEvents rbCCG As System.Windows.Forms.RadioButton
    Friend WithEvents rbCCF As System.Windows.Forms.RadioButton
    Friend WithEvents chkFMarked As System.Windows.Forms.CheckBox
    Friend WithEvents btnCartable As System.Windows.Forms.Button
    Friend WithEvents chkNotDialled As System.Windows.Forms.CheckBox
    Friend WithEvents btnQuery As System.Windows.Forms.Button
    ''' <summary>
    ''' chkAllChannels, chkAllTime and chkAllDate are separate CheckBox fields from the per-group
    ''' chkFAll and chkCCGAll.
    ''' </summary>
    Friend WithEvents chkAllChannels As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllDate As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' nudTop is paired with chkTop, which is declared two fields later.
    ''' </summary>
    Friend WithEvents nudTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents chkTop As System.Windows.Forms.CheckBox
    Friend WithEvents btnCCQuery As System.Windows.Forms.Button
    Friend WithEvents btnCCCartable As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkFInCC As System.Windows.Forms.CheckBox
    Friend WithEvents chkFInNum As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The grid's column colNum is declared as its own field, so code can refer to that column by
    ''' field rather than by index or name.
    ''' </summary>
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents colNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkFOutgoingMissed As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Company ids are held as a single String, not as a collection.
    ''' </summary>
    Private m_CompanyIds As String
    ''' <summary>
    ''' sQuery is the only Public field here: controls are Friend, and every other state field is
    ''' Private.
    ''' </summary>
    Public sQuery As String
    ''' <summary>
    ''' The enum type name enmSearchTraget must be used with this spelling.
    ''' </summary>
    Private m_SearchTarget As enmSearchTraget
    Private m_SearchTab As EnumMdl.enmRecordListTabs
    ''' <summary>
    ''' Like bInCheck, this Boolean starts as False until code in the class sets it.
    ''' </summary>
    Private bNotInitSeach As Boolean
    ''' <summary>
    ''' m_resetOrsearch is typed as the frmResetOrSearch class and is Nothing until assigned.
    ''' </summary>
    Private m_resetOrsearch As frmResetOrSearch
    Private bInCheck As Boolean
    ''' <summary>
    ''' This field holds a TSubUsers instance and, like the other object fields, is Nothing until
    ''' assigned.
    ''' </summary>
    Private m_tu As TSubUsers
End Class
