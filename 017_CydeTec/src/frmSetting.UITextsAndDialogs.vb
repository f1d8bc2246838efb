' Sets the captions of the settings form and its tabs for the current language, and hands out the
' child dialogs the form opens. ChangeUI is the entry point for captions: it runs the per-tab
' routines in a fixed order and then sets the form-wide buttons, so where two routines write the
' same control, the later one wins. Every routine uses the English texts when
' g_main.Setting.iLanguage equals enmLanguage.English_US and the alternative texts for any other
' value. The dialog properties rebuild their form whenever the stored one is Nothing or disposed,
' so a closed dialog can be shown again. OnShowWaitfrmCommand and ExitThreads work with other
' threads through m_mutexWait, m_bExitAll and m_mEvt.
Imports telsa4sfileproperties.clsUserFiles
Imports Telsa3CompanyPerson.UsersInfo
Imports Telsa3CompanyPerson.clsIPInfo
Imports Telsa3CompanyPerson.clsPhoneFax
Imports Telsa3CompanyPerson.clsEmail
Imports Telsa3CompanyPerson.clsAddress
Imports Telsa3CompanyPerson.clsWebAddress
Imports Telsa3CompanyPerson.clsWorks
Imports Telsa3CompanyPerson.clsPersons
Imports Telsa3CompanyPerson.clsCompanyInfo
Imports Telsa3CompanyPerson.clsCompanyPhoneFax
Imports Telsa3CompanyPerson.clsCompanyEmail
Imports Telsa3CompanyPerson.clsCompanyAddress
Imports Telsa3CompanyPerson.clsCompanyWebAddress
Imports MSISQL.MSISQL
Imports System.threading
Imports Telsa4FrameWork.MsgBox2
Imports System.IO
Imports TelsaDatabaseMangeUI.ucCartables
Imports Microsoft.Win32
Imports ImportWindowsUsers
Imports SynoVioSetting.clsArchiveSetting
Imports MSITelsaCoDBMng.clsTelsaCoDatabaseMng
Imports WelveTor.frmHelp
Imports Telsa4FrameWork
Imports MSITHWTools.clsWaveFileReader
Imports MSIAuthentication.CUserInfo
Imports MSIEncryption.clsHSA

Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

#Region "Tel & Fax Managment FRM"

    ''' <summary>
    ''' Returns the import dialog, creating it on first use and again after it has been closed and
    ''' disposed.
    ''' </summary>
    Public Property ImportWinUsers() As frmImports
        Get
            ' A disposed form cannot be shown again, so the IsDisposed check makes a closed dialog
            ' count as missing and builds a fresh one.
            If m_importwinusers Is Nothing OrElse m_importwinusers.IsDisposed Then
                m_importwinusers = New frmImports
                ' The connection string and password value are written through the frmImports
                ' name, not through m_importwinusers, and only when a new dialog is built, not on
                ' every Get.
                frmImports.connectionstring = clsSQLConnection.sConnectionString
                frmImports.sPassword = clsHSA.ComputeHash("1", "SHA256", Nothing)
            End If
            Return m_importwinusers
        End Get
        Set(ByVal Value As frmImports)
            ' Storing Nothing here is allowed; the next Get then builds a new dialog and repeats
            ' the two assignments above.
            m_importwinusers = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Same lazy pattern as ImportWinUsers, with no setup beyond construction; a disposed or
    ''' Nothing form is replaced on the next Get.
    ''' </summary>
    Public Property ChangePassForm() As frmChangePass
        Get
            If m_ChangePassForm Is Nothing OrElse m_ChangePassForm.IsDisposed Then
                m_ChangePassForm = New frmChangePass
            End If
            Return m_ChangePassForm
        End Get
        Set(ByVal value As frmChangePass)
            m_ChangePassForm = value
        End Set
    End Property

    ''' <summary>
    ''' Captions for the General tab and the log-level options. Called first by ChangeUI, so any
    ''' control it shares with later routines ends up with their text.
    ''' </summary>
    Private Sub General()
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            btnPrintSetup.Text = "Print Setting"
            tpGeneral.Text = "General"
            chkAutoRun.Text = "Run automatically  when windows  startup."
            gbTA.Text = "Auto time adjusting"
            chkTAArchiveServer.Text = "Archive Server Time Adjusting"
            chkTAClient.Text = "Client Time adjusting"
            chkTARecordServer.Text = "Recorder Servers Time Adjusting"
            gbLanguage.Text = "Language"
            gbRecordsList.Text = "Records list"
            chkDecodeFSK.Text = "Decode fsk"
            chkpoll.Text = "Enable Alarming New Records"
            gbSqlConnectionType.Text = "SQL server connection type"
            ' CallCenter, which ChangeUI calls right after General, writes tpCallCenter.Text
            ' again, so this caption stays only if General runs on its own.
            tpCallCenter.Text = "Logs."
            ' The leading & makes N the Alt-key mnemonic of the radio button; Medium and High use
            ' M and H the same way.
            NoneRadioButton.Text = "&None"
            lblNoLog.Text = "No log"
            MedumRadioButton.Text = "&Medium"
            lblMedLog.Text = "Log only SERIOUS exception and errors"
            HighRadioButton.Text = "&High"
            lblHighLog.Text = "log all"
            gbdblClick.Text = "Dbl Click Action"
            rbSimple.Text = "Simple Play"
            rbProfPlay.Text = "Professional Play"
            chkRemoveLoopBackPhone.Text = "Remove out phone"
        Else
            chkRemoveLoopBackPhone.Text = "حذف تکرار شماره خروجي"
            btnPrintSetup.Text = "تنظيمات چاپ"
            tpGeneral.Text = "عمومي"
            chkAutoRun.Text = "اجراي خودکار به همراه شروع به کار ويندوز"
            gbTA.Text = "تنظيم خودکار زمان"
            chkTAArchiveServer.Text = "تنظيم زمان در آرشيو سرور"
            chkTAClient.Text = "تنظيم زمان در کلاينت"
            chkTARecordServer.Text = "تنظيم زمان در رکورد سرور"
            gbLanguage.Text = "زبان"
            gbRecordsList.Text = "ليست رکوردها"
            chkDecodeFSK.Text = "FSK رمزگشايي "
            chkpoll.Text = "نمايش خودکار رکوردهاي جديد"
            gbSqlConnectionType.Text = "sql server نوع ارتباط"
            tpCallCenter.Text = "عمليات"
            NoneRadioButton.Text = "غير فعال"
            lblNoLog.Text = "بدون ثبت عمليات"
            MedumRadioButton.Text = "پيش فرض"
            lblMedLog.Text = "ثبت خطاها"
            HighRadioButton.Text = "همه"
            lblHighLog.Text = "ثبت تمام عملياتها"
            gbdblClick.Text = "عمليات با دبل کليک"
            rbSimple.Text = "پخش ساده"
            rbProfPlay.Text = "پخش حرفه اي"
        End If
    End Sub
    ''' <summary>
    ''' Captions for the call-center time-matching controls. Because ChangeUI calls it after
    ''' General, its tpCallCenter caption is the one that stays.
    ''' </summary>
    Private Sub CallCenter()
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            chkCCAutoAdjust.Text = "Enable Auto Adjust Format"
            btnCCRefresh.Text = "Refresh"
            gbCallCenter.Text = "Call cetner"
            lblCCMaxDefer.Text = "Max Differ betweem Recorder server and callcenter: "
            lblCCSec.Text = "Second(s)"
            tpCallCenter.Text = "Call Center"
            lblcCCShiftTimeExample.Text = "Result time example:"
            lblcCC.Text = "Call Center:"
            lblcRecorder.Text = "Recorder:"
        Else
            chkCCAutoAdjust.Text = "تنظيم فرمت به صورت خودکار"
            btnCCRefresh.Text = "بازيابي"
            gbCallCenter.Text = "مرکز تلفن"
            lblCCMaxDefer.Text = "حداکثر تفاوت زماني بين مرکز تلفن و رکورد سرور "
            lblCCSec.Text = "ثانيه"
            tpCallCenter.Text = "مرکز تلفن"
            lblcCCShiftTimeExample.Text = "مثالي  براي نتيجه زماني:"
            lblcCC.Text = "مرکز تلفن:"
            lblcRecorder.Text = "رکوردر:"
        End If

    End Sub
    ''' <summary>
    ''' Captions for the archive tab. Only lblArchiveNote also changes its reading direction, so the
    ''' two-line note lines up for each language.
    ''' </summary>
    Private Sub ArchiveServer()
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            tpArchiveSettingQuasanor.Text = "Archive"
            btnRefreshArchive.Text = "&Archive refresh"
            lblArchivePath.Text = "Archive path:"
            lblMaxSqlRow.Text = "Max sql rows:"
            lblMaxSqlRowrows.Text = "rows"
            lblArchiveSize.Text = "Archive size:"
            lblArchivesizebyte.Text = "byte(s)"
            lblDelMinCall.Text = "Delete min call:"
            lblDelMinCallSec.Text = "sec(s)"
            chkWithAccess.Text = "With access"
            chkWithPlayer.Text = "With player"
            chkCodeMP3.Text = "code mp3"
            chkFaxDetection.Text = "Fax detection"
            chkFaxDecoding.Text = "Fax decoding"
            btnArchiveSave.Text = "&Save changes"
            lblArchiveNote.Text = "Note:" & ControlChars.NewLine & "new setting will not take effect until restarting the SynoVio Service."
            ' RightToLeft is set in both branches, not left at whatever an earlier call set, so
            ' switching language back and forth keeps the note's direction matched to its text.
            lblArchiveNote.RightToLeft = RightToLeft.No
            chkPersianDate.Text = "Set PersianDate in folder name"
        Else
            tpArchiveSettingQuasanor.Text = "مديريت سرورها"
            btnRefreshArchive.Text = "بروز رساني آرشيو"
            lblArchivePath.Text = "مسير آرشيو"
            lblMaxSqlRow.Text = "حداکثر رکوردها "
            lblMaxSqlRowrows.Text = "رديف"
            lblArchiveSize.Text = "حجم آرشيو"
            lblArchivesizebyte.Text = "بايت"
            lblDelMinCall.Text = "حد اقل زمان مکالمه"
            lblDelMinCallSec.Text = "ثانيه"
            chkWithAccess.Text = "Access همراه با فايل"
            chkWithPlayer.Text = "همرا با پخش کننده"
            chkCodeMP3.Text = "code mp3"
            chkFaxDetection.Text = "تشخيص فکس"
            chkFaxDecoding.Text = "tif تبديل فکس به فايل"
            btnArchiveSave.Text = "ذخيره تغييرات"
            lblArchiveNote.RightToLeft = RightToLeft.Yes
            ' ControlChars.NewLine splits the note into a heading line and a message line, as in
            ' the English branch.
            lblArchiveNote.Text = "توجه:" & ControlChars.NewLine & "تغييرات تا Restart سرويس SynoVio اعمال نخواهد شد."
        End If
    End Sub
    ''' <summary>
    ''' Captions for the user and permission controls, including the header texts of the first six
    ''' columns of dgv.
    ''' </summary>
    Private Sub Security()
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            tpSecurity.Text = "Users"
            btnChangePass.Text = "Change your password"
            btnNewUser.Text = "New user  F3"
            lblcUserName.Text = "User name"
            ' The non-English branch of ChangeUI later sets btnSaveUser.Text to a different
            ' string, so for that language this routine's save caption does not stay.
            btnSaveUser.Text = "Save"
            btnRemUser.Text = "Remove user  Del"
            gbPermissions.Text = "Permission"
            chkFullControl.Text = "Full control"
            chkAcOnliePlay.Text = "Access to onlineplay"
            chkAcSetting.Text = "Access to setting"
            tbAllRecords.Text = "Records List"
            tbPhoneBook.Text = "Phone Book"
            tbUserSecurity.Text = "User && security"
            tbInternalPhone.Text = "Internal Phone"
            tbFax.Text = "Fax"
            tbCallCenter.Text = "Call Center"
            tbCartables.Text = "Cartables"
            chkSAll.Text = "All"
            ' In a CheckBox caption a single & marks a mnemonic, so && is needed to display one
            ' literal ampersand, giving "Create & Edit" on screen.
            chkSCreate.Text = "Create && Edit"
            chkSRemove.Text = "Remove"
            chkRLAll.Text = "All"
            chkRLRead.Text = "Read"
            chkRLDelete.Text = "Delete && Lock"
            chkRLEdit.Text = "Edit"
            chkRLPlay.Text = "Play"
            chkRLCartabled.Text = "Cartabled Record"
            chkFaxAll.Text = "All"
            chkFaxRead.Text = "Read"
            chkFaxDelete.Text = "Delete && Lock"
            chkFaxEdit.Text = "Edit"
            chkFaxPlay.Text = "Play"
            chkCCAll.Text = "All"
            chkCCRead.Text = "Read"
            chkCcDelete.Text = "Delete"
            chkCCEdit.Text = "Edit"
            chkCCPlay.Text = "Play"
            chkPBAll.Text = "All"
            chkPBRead.Text = "Read"
            chkPBEdit.Text = "Edit"
            chkPBDelete.Text = "Delete"
            ' Columns are addressed by index 0 to 5, so dgv must already have at least six
            ' columns; with fewer, the index throws, and the catch in ChangeUI skips every later
            ' step.
            dgv.Columns(0).HeaderText = "Cartable name"
            dgv.Columns(1).HeaderText = "All"
            dgv.Columns(2).HeaderText = "Read"
            dgv.Columns(3).HeaderText = "Edit"
            dgv.Columns(4).HeaderText = "Delete && Lock"
            dgv.Columns(5).HeaderText = "Play"
            chkHardwareMaintenance.Text = "HardwareMaintenance"
            chkRLStatus.Text = "Recorder Status"
            chkAccessToServiceManager.Text = "Service Monitoring"
            chkAccesstoProgramFolder.Text = "Program Folder"
            chkAccessToLog.Text = "Log File"
            chkWebSetting.Text = "Web Setting"
            lblcPassword.Text = "Password"
            chkChangePassword.Text = "Can change password"
            chkAddCartable.Text = "Edit Cartables"
            btnCopyAccesses.Text = "Copy Accesses"
            btnCopyAccesses.Text = "Paste Accesses"
            chkAccessToIconWindows.Text = "IconWindow"
            chkUsageReport.Text = "Usage Report"
            chkRecordReport.Text = "Record Report"
            chkPBLimited.Text = "Limited"
            chkLogUserActivity.Text = "Log activity of users"
        Else
            chkLogUserActivity.Text = "ثبت عملکرد کاربران"
            chkPBLimited.Text = "محدود"
            lblcPassword.Text = "رمز ورود"
            tpSecurity.Text = "کاربران"
            chkChangePassword.Text = "دسترسي به تغيير رمز ورود"
            btnChangePass.Text = "تغيير رمز کاربر فعال"
            btnNewUser.Text = "کاربر جديد F3"
            btnSaveUser.Text = "ذخيره"
            lblcUserName.Text = "نام کاربر"
            btnRemUser.Text = "حذف کاربر  Del"
            gbPermissions.Text = "دسترسي"
            chkFullControl.Text = "دسترسي کامل"
            chkAcOnliePlay.Text = "پخش همزمان"
            chkAcSetting.Text = "تنظيمات"
            chkAddCartable.Text = "ويرايش کارتابلها"
            tbAllRecords.Text = "ليست رکوردها"
            tbPhoneBook.Text = "دفتر تلفن"
            tbUserSecurity.Text = "کاربران و امنيت"
            tbInternalPhone.Text = "تلفن هاي داخلي"
            tbFax.Text = "فکس"
            tbCallCenter.Text = "مرکز تلفن"
            tbCartables.Text = "کارتابلها"
            chkSAll.Text = "همه"
            chkSCreate.Text = "ايجاد و ويرايش"
            chkSRemove.Text = "حذف"
            chkRLAll.Text = "همه"
            chkRLRead.Text = "مشاهده"
            chkRLDelete.Text = "حذف و قفل"
            chkRLEdit.Text = "ويرايش"
            chkRLPlay.Text = "پخش"
            chkRLCartabled.Text = "کارتابل شده ها"
            chkFaxAll.Text = "همه"
            chkFaxRead.Text = "مشاهده"
            chkFaxDelete.Text = "حذف و قفل"
            chkFaxEdit.Text = "ويرايش"
            chkFaxPlay.Text = "پخش"
            chkCCAll.Text = "همه"
            chkCCRead.Text = "مشاهده"
            chkCcDelete.Text = "حذف"
            chkCCEdit.Text = "ويرايش"
            chkCCPlay.Text = "پخش"
            chkPBAll.Text = "همه"
            chkPBRead.Text = "مشاهده"
            chkPBEdit.Text = "ويرايش"
            chkPBDelete.Text = "حذف"
            dgv.Columns(0).HeaderText = "نام کارتابل"
            dgv.Columns(1).HeaderText = "همه"
            dgv.Columns(2).HeaderText = "مشاهده"
            dgv.Columns(3).HeaderText = "ويرايش"
            dgv.Columns(4).HeaderText = "حذف"
            dgv.Columns(5).HeaderText = "پخش"
            chkHardwareMaintenance.Text = "مراقبت سخت افزار"
            chkRLStatus.Text = "وضعيت  همزمان ضبط کننده ها"
            chkRecordReport.Text = "گزارش رکوردهاي ضبط شده"
            chkUsageReport.Text = "گزارش استفاده کاربران"
            chkAccessToServiceManager.Text = "کنترل سرويسها"
            chkAccesstoProgramFolder.Text = "پوشه برنامه"
            chkAccessToLog.Text = "برنامه Log"
            chkWebSetting.Text = "WebSetting"
            chkAccessToIconWindows.Text = "پنجره تماس"
        End If
    End Sub
    ''' <summary>
    ''' Only the recorder-server tab caption depends on the language here.
    ''' </summary>
    Private Sub DBMgmt()
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            tpEnterprise.Text = "Recorder Server"
        Else
            tpEnterprise.Text = "رکوردر سرور"
        End If
    End Sub
    ''' <summary>
    ''' Captions for the server, card and channel tree controls.
    ''' </summary>
    Private Sub advanced()
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            gbCardChannel.Text = "Servers && cards && Channels"
            lblcCards.Text = "Card && Channels"
            btntvRefresh.Text = "Refresh"
            chkAllChannel.Text = "All"
            chkNoChannel.Text = "No Channel"
        Else
            gbCardChannel.Text = "سرورها، کارتها و کانالها"
            lblcCards.Text = "کارتها و کانالها"
            btntvRefresh.Text = "بروز رساني"
            chkAllChannel.Text = "همه"
            chkNoChannel.Text = "هيچکدام"
        End If
    End Sub
    ''' <summary>
    ''' The cartable user control's changeUI is called in both branches, so the embedded control is
    ''' refreshed whatever the language; only the tab caption differs.
    ''' </summary>
    Sub cartables()
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            tpCartables.Text = "Cartables"
            UcCartables1.changeUI()
        Else
            tpCartables.Text = "کارتابلها"
            UcCartables1.changeUI()
        End If
    End Sub
    ''' <summary>
    ''' Captions for the status group and client actions. Me.Text set here is replaced by ChangeUI
    ''' right after this call, so the status title shows only when this routine runs alone.
    ''' </summary>
    Sub ChangeStatusUI()
        If g_main.Setting.iLanguage = enmLanguage.English_US Then
            gbStatus.Text = "Status"
            lblcTimer.Text = "Time elapsed:"
            lblcSysTime.Text = "System time:"
            lblcDuration.Text = "Duration"
            Me.Text = "status of TelsaContactManager"
            ClientGetLogs.Text = "Get Actions"
            ClientGetInfo.Text = "Get Info."
            ClientView.Text = "View"
        Else
            gbStatus.Text = "وضعيت"
            lblcTimer.Text = "زمان اجرا"
            lblcSysTime.Text = "زمان سيستم"
            lblcDuration.Text = "مدت"
            btnRefreshPId.Text = "تجديد نام شرکتها و افراد از دفتر تلفن در ليست رکوردها "
            Me.Text = "نمايش وضعيت"
            ClientGetLogs.Text = "ليست فعاليتها"
            ClientGetInfo.Text = "گرفتن اطلاعات"
            ClientView.Text = "نحوه مشاهده"
        End If
    End Sub

    ''' <summary>
    ''' Re-applies every language-dependent caption; call it after changing
    ''' g_main.Setting.iLanguage. Order matters: tpCallCenter, Me.Text and btnSaveUser are written
    ''' more than once, and the last writer in this sequence decides what is shown.
    ''' </summary>
    Public Sub ChangeUI()
        Try
            General()
            CallCenter()
            ArchiveServer()
            Security()
            DBMgmt()
            advanced()
            ChangeStatusUI()
            cartables()

            ' Runs after all per-tab routines, so these form-wide texts, including the window
            ' title, override anything those routines set.
            If g_main.Setting.iLanguage = enmLanguage.English_US Then
                btnSaveUser.Text = "Save"
                ' The caption reflects ChkAdvanced.Checked at the time of the call, so if the box
                ' is toggled without calling ChangeUI, its text keeps the old state until the next
                ' call.
                If ChkAdvanced.Checked Then ChkAdvanced.Text = "<Normal" Else ChkAdvanced.Text = "Advanced>>"
                Me.Text = "Setting"
                ApplyButton.Text = "&Apply"
                CancelSetting.Text = "&Cancel"
                OkButton.Text = "&Ok"
                DefaultButton.Text = "&Default"
            Else
                btnSaveUser.Text = "ذخيره تغييرات"
                If ChkAdvanced.Checked Then ChkAdvanced.Text = "<< معمولي" Else ChkAdvanced.Text = "پيشرفته >>"
                Me.Text = "تنظيمات"
                ApplyButton.Text = "اعمال"
                CancelSetting.Text = "لغو"
                OkButton.Text = "تاييد"
                DefaultButton.Text = "پيش فرض"
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "frmChooseServerHandlers"
    ''' <summary>
    ''' Same lazy pattern as the other dialog properties; a disposed or Nothing server chooser is
    ''' replaced by a new one on Get.
    ''' </summary>
    Public Property ChooseServer() As frmChooseServer
        Get
            If m_frmChooseServer Is Nothing OrElse m_frmChooseServer.IsDisposed Then
                m_frmChooseServer = New frmChooseServer

            End If
            Return m_frmChooseServer
        End Get
        Set(ByVal Value As frmChooseServer)
            m_frmChooseServer = Value
        End Set

    End Property
    Public Sub OnshowfrmLogIn(ByVal msg As Object)
    End Sub
    ''' <summary>
    ''' Shows the shared wait form with strMsg, creating it if needed. Callers on different threads
    ''' take turns through m_mutexWait.
    ''' </summary>
    Sub OnShowWaitfrmCommand(ByVal strMsg As String, ByVal rank As enmConnectTarget)
        ' Blocks until no other caller is inside this method, so two threads cannot both see
        ' m_frmWait missing and each build a form.
        m_mutexWait.WaitOne()
        Try
            ' Two cases lead to a new form: no form yet, or one that was closed and disposed. In
            ' either case the next lines work on a usable instance.
            If m_frmWait Is Nothing Then m_frmWait = New frmWait
            If m_frmWait.IsDisposed Then
                m_frmWait = Nothing
                m_frmWait = New frmWait
            End If
            If rank = enmConnectTarget.None Then
            End If
            ' The message replaces any earlier text, so a second call while the form is open only
            ' changes the label.
            m_frmWait.lblMsg.Text = strMsg
            ' Show is modeless and returns at once, so the mutex guards creation and display, not
            ' how long the form stays open.
            m_frmWait.Show()
        Finally
            ' In Finally so the mutex is released even if building or showing the form throws; a
            ' Mutex must be released by the thread that took it, which holds here because both
            ' calls run in this one method.
            m_mutexWait.ReleaseMutex()
        End Try
    End Sub
    ''' <summary>
    ''' Asks background work to stop. It sets the flag before signalling, so a thread woken by
    ''' m_mEvt already sees m_bExitAll as True.
    ''' </summary>
    Public Sub ExitThreads()
        m_bExitAll = True
        m_mEvt.Set()
        ' Gives woken threads about 50 ms to react; it does not wait for them to finish, so
        ' callers cannot assume they have ended when this returns.
        System.Threading.Thread.Sleep(50)
    End Sub

#End Region

End Class
