' Moves contacts in both directions between an address book file, opened through clsWapWrapper,
' and the tblIMS_companyPerson table in SQL Server. Import reads each contact and splits its
' comma-separated phone lists into ten columns. It turns city and job text into codes through
' cls_iCdDes, then saves either a lone person or a company plus a linked person through
' clstblCompantPerson. Export loads company rows with GetCompanies, writes each company's persons
' merged with the company's fields (or the company alone), and then writes persons that have no
' company. Both runs recreate the log file first, queue one report per outcome in mproccessed, and
' need ConnectToSqlServer to have opened the shared connection con.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports EvmeRix.Internals
Public Class WabManager
    Private FileName As String
    ''' <summary>
    ''' Created empty by both constructors and given its connection string by ConnectToSqlServer;
    ''' the import and export helpers built in Import, Export and GetCompanies all receive this same
    ''' connection.
    ''' </summary>
    Private con As SqlConnection
    Private mLogPath As String
    Private mAffectedRows As Integer = 0
    ''' <summary>
    ''' Set by Import to the address book's contact count and by Export to the number of non-deleted
    ''' rows, companies and persons together.
    ''' </summary>
    Private mTotalRows As Integer = 0
    ''' <summary>
    ''' Passed as the first argument of every cp.Save; it stays 1 unless the two-argument
    ''' constructor sets it.
    ''' </summary>
    Private mUserId As Integer = 1
    ''' <summary>
    ''' Filled from pdate in the two-argument constructor and passed unchanged to every cp.Save; it
    ''' is 0 after the parameterless constructor.
    ''' </summary>
    Private mPersianDate As Long
    Private Server As String
    ''' <summary>
    ''' Opened by CreateLogFile and written only through the StreamWriter fst, which Addlog uses.
    ''' </summary>
    Private fs As System.IO.FileStream
    Private fst As System.IO.StreamWriter
    Public addAllreadyExist As enmAlreadyExitststate = enmAlreadyExitststate.None
    ''' <summary>
    ''' Threshold for Addlog: an entry is written only when its rank is at least this value.
    ''' </summary>
    Public mLogSt As LogState = LogState.All
    ''' <summary>
    ''' Receives one ImportReport or ExportReport per outcome. Both constructors wrap it with
    ''' Queue.Synchronized so another thread can read it while a run is adding to it. Replacing it
    ''' through ErroredContacts drops that wrapper unless the caller passes a synchronized queue.
    ''' </summary>
    Public mproccessed As Queue = New Queue
    ''' <summary>
    ''' Raised by GetCompanies once per company row read, always with total 0 and the zero-based row
    ''' index, so a listener cannot take a percentage from it.
    ''' </summary>
    Public Event OnExportProccessCompnaies(ByVal total As Integer, ByVal index As Integer)
    ''' <summary>
    ''' Raised only when Export finishes without cancellation or exception, and always with 0; a
    ''' listener needs Totalrows for the real count.
    ''' </summary>
    Public Event OnExportCompleted(ByVal totalrows As Integer)
    Public Event OnExportError(ByVal Report As Integer)
    ''' <summary>
    ''' Folder of the log, without a trailing backslash, because CreateLogFile appends
    ''' "\LogImportExport.log" to it directly.
    ''' </summary>
    Public Property LogFilePath() As String

        Get
            Return mLogPath

        End Get
        Set(ByVal Value As String)
            mLogPath = Value

        End Set
    End Property
    Public Property AffectedRows() As Integer
        Get
            Return mAffectedRows

        End Get
        Set(ByVal Value As Integer)
            mAffectedRows = Value

        End Set
    End Property
    Public Property Totalrows() As Integer
        Get
            Return mTotalRows

        End Get
        Set(ByVal Value As Integer)
            mTotalRows = Value

        End Set
    End Property

    Public Property LogLevel() As LogState
        Get
            Return mLogSt

        End Get
        Set(ByVal Value As LogState)
            mLogSt = Value

        End Set
    End Property

    ''' <summary>
    ''' Holds the report for every processed contact, successful ones included; only each report's
    ''' Status tells failures apart.
    ''' </summary>
    Public Property ErroredContacts() As Queue
        Get
            Return mproccessed

        End Get
        Set(ByVal Value As Queue)
            mproccessed = Value

        End Set
    End Property
    ''' <summary>
    ''' Deletes any earlier log so each run starts with an empty file, which makes the Create branch
    ''' the one normally taken. Any failure, including a failed delete, jumps to L0 and returns
    ''' False instead of throwing. Import and Export ignore the result, so a run goes on without
    ''' logging when the file cannot be made.
    ''' </summary>
    Private Function CreateLogFile() As Boolean
        On Error GoTo L0
        Dim sLogFolder As String = LogFilePath
        If File.Exists(sLogFolder + "\LogImportExport.log") Then
            File.Delete(sLogFolder + "\LogImportExport.log")
        End If
        If Not File.Exists(sLogFolder + "\LogImportExport.log") Then

            fs = New System.IO.FileStream(sLogFolder + "\LogImportExport.log", System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite)
        Else
            fs = New System.IO.FileStream(sLogFolder + "\LogImportExport.log", System.IO.FileMode.Append, System.IO.FileAccess.Write)


        End If
        CreateLogFile = True
        ' If creating the writer fails, control still jumps to L0, so the True set just above is
        ' replaced by False.
        fst = New System.IO.StreamWriter(fs)


        Exit Function
L0: Return False
    End Function
    ''' <summary>
    ''' Writes a timestamp line and then the message, flushing after each entry so the file is
    ''' complete even if the run stops early. It returns True when the entry is filtered out too. It
    ''' returns False only when writing fails, for instance when CreateLogFile left fst unset.
    ''' </summary>
    Public Function Addlog(ByVal log As String, ByVal Rank As LogState) As Boolean
        On Error GoTo L0
        If Rank >= mLogSt Then
            fst.WriteLine(Date.Now.ToString)
            fst.WriteLine(log)
            fst.Flush()
        End If


        ' Returning here keeps a successful call from falling through into the L0 error return.
        Return True
L0: Return False
    End Function
    ''' <summary>
    ''' Builds one line of labelled business fields, skipping each field that is Nothing or empty,
    ''' for a person saved without a company, whose row keeps only home fields. Example: city "X"
    ''' and fax "12" give " Business City : X Bussiness Fax Number : 12".
    ''' </summary>
    Private Function preparePersonalAditionalbussinessInfo(ByVal cn As clsContact)
        Dim s As String = ""
        If Not cn.BusinessAddress Is Nothing Then
            If cn.BusinessAddress.Length > 0 Then
                s += " Bussiness Address : " & cn.BusinessAddress
            End If
        End If
        If Not cn.BusinessCity Is Nothing Then
            If cn.BusinessCity.Length > 0 Then
                s += " Business City : " & cn.BusinessCity
            End If
        End If
        If Not cn.BusinessHomePage Is Nothing Then
            If cn.BusinessHomePage.Length > 0 Then
                s += " Business HomePage : " & cn.BusinessHomePage
            End If
        End If
        If Not cn.BusinessPostalCode Is Nothing Then
            If cn.BusinessPostalCode.Length > 0 Then
                s += " Business PostalCode : " & cn.BusinessPostalCode
            End If
        End If
        If Not cn.BussinessFaxNumber Is Nothing Then
            If cn.BussinessFaxNumber.Length > 0 Then
                s += " Bussiness Fax Number : " & cn.BussinessFaxNumber
            End If
        End If
        If Not cn.BussinessTelephoneNumber Is Nothing Then
            If cn.BussinessTelephoneNumber.Length > 0 Then
                s += " Bussiness Telephone Number : " & cn.BussinessTelephoneNumber
            End If
        End If
        Return s
    End Function
    ''' <summary>
    ''' Reads every contact in order and saves it through cp: a contact without a company name
    ''' becomes a person row; otherwise a company row is saved and, when the display name differs
    ''' from the company name, a person linked to it. Reports accumulate in mproccessed without
    ''' being cleared first, unlike Export.
    ''' </summary>
    Public Sub Import(Optional ByVal FileName As String = "")
        Try
            ' CreateLogFile traps its own errors with On Error, so this Catch seldom runs and the
            ' import goes on whether or not a log exists.
            CreateLogFile()
        Catch exm As Exception
            MsgBox(exm.Message())
        End Try

        Try
            Dim wabclient As clsWapWrapper
            wabclient = New clsWapWrapper
            Dim pass As String = ""
            ' Opened with an empty password; the wrapper indexed by contact number below must be
            ' closed on every exit path, which the cancel jump to L1 and the read failure both do.
            wabclient.Open(FileName, pass, False)
            Dim iContactCount As Long = wabclient.ContactCount()
            mTotalRows = iContactCount
            ' Declared once and passed to every cp.Save, so it is never reset between contacts;
            ' the company branch reads it back as the existing company's id when Save returns -2.
            Dim rep As Long = 0
            Dim cn As clsContact = Nothing
            ' cp and cd_des share the manager's connection, so ConnectToSqlServer must have
            ' succeeded before Import is called.
            Dim cp As clstblCompantPerson = New clstblCompantPerson(con, Me)
            Dim CompanyTels(10) As String
            Dim HomeTels(10) As String
            Dim i As Int16 = 0

            Dim CompanyTel As String = ""
            Dim HomeTel As String = ""
            Dim Comments As String = ""
            Dim HomeMobile As String = ""
            Dim iCompanyCityCd As Integer = -1
            Dim iHomeCityCd As Integer = -1
            Dim iUid As Long
            Dim iUjob As Integer = -1
            Dim iPJobTitleCd As Integer = -1
            Dim iCJobGroupCd As Integer = -1
            Dim cd_des As cls_iCdDes = New cls_iCdDes(con, Me)
            Dim chName As String
            Dim chPFName As String
            Dim SPlitedPart() As String
            Dim pc As Short
            Dim icID As Long

            ' Each iteration processes one contact inside its own Try, so an exception in one
            ' contact queues a failed report and the loop moves on to the next.
            For iContact As Long = 0 To iContactCount - 1


                ' Checked before each contact; jumping to L1 closes the address book and keeps the
                ' reports already queued for earlier contacts.
                If mdlMain.mainImport.bkwImport.CancellationPending Then

                    GoTo L1
                End If
                Try
                    Try
                        ' A contact that cannot be read ends the whole import instead of only
                        ' skipping that contact.
                        cn = wabclient(iContact)
                    Catch ee As Exception
                        MsgBox(ee.Message + "So the Import Can not be go on...")
                        Addlog(ee.Message, LogState.Errors)
                        wabclient.Close()
                        Exit Sub
                    End Try
                    Addlog(cn.DisplayName.ToString + " " + cn.CompanyName + "Read form WAB file successfully", LogState.All)
                    Addlog("now proccess the contact...", LogState.All)
                    ' A display name of exactly one character is never saved; a report with Status
                    ' False is queued and the loop continues. An empty display name does not take
                    ' this path.
                    If cn.DisplayName.Length = 1 Then
                        Addlog("We find a one alphabetic contact! and not imported it", LogState.All)
                        Dim rprt As ImportReport = New ImportReport
                        rprt.dispalyName = cn.DisplayName
                        rprt.Contact = cn
                        rprt.Description = "Groups not imported"
                        rprt.Status = False
                        rprt.index = iContact
                        mproccessed.Enqueue(rprt)

                        Continue For
                    End If
                    ' Cleared for every contact so numbers from the previous contact cannot stay
                    ' in the phone columns of this one.
                    For pc = 0 To 9
                        CompanyTels(pc) = ""
                        HomeTels(pc) = ""
                    Next
                    CompanyTel = cn.BussinessTelephoneNumber
                    ' The home telephone number ends up in HomeTels, which fills the phone columns
                    ' of every person row saved below.
                    HomeTel = cn.HomeTelephoneNumber
                    ' Comments restarts from the contact's own comment; the splitting below
                    ' appends every number that does not fit a column.
                    Comments = cn.Comment

                    HomeMobile = cn.MoblieTelephoneNumber
                    'Split The Bussiness Telephone Number
                    SPlitedPart = Split(CompanyTel, ",")
                    For pc = LBound(SPlitedPart) To UBound(SPlitedPart)
                        ' Only the first ten parts, each under 20 characters after trimming, fill
                        ' the phone columns. Every other part is appended to Comments. Example:
                        ' "111, 222" gives CompanyTels(0) = "111" and CompanyTels(1) = "222", while an
                        ' eleventh number goes into Comments as " BusinessNumber : ...".
                        If pc < 10 And Trim(SPlitedPart(pc)).Length < 20 Then
                            CompanyTels(pc) = Trim(SPlitedPart(pc))

                        Else
                            Comments += ControlChars.CrLf + " BusinessNumber : " + Trim(SPlitedPart(pc))
                        End If
                    Next

                    'Split The Home Telephone Number
                    SPlitedPart = Split(HomeTel, ",")

                    ' Same rule as the business numbers: at most ten parts under 20 characters
                    ' fill HomeTels, and the rest go to Comments labelled " HomeNumber: ".
                    For pc = LBound(SPlitedPart) To UBound(SPlitedPart)
                        If pc < 10 And Trim(SPlitedPart(pc)).Length < 20 Then
                            HomeTels(pc) = Trim(SPlitedPart(pc))
                        Else
                            Comments += ControlChars.CrLf + " HomeNumber: " + Trim(SPlitedPart(pc))
                        End If
                    Next
                    'Split The Mobile1 and Mobile2
                    SPlitedPart = Split(HomeMobile, ",")

                    ' Only the first part, when under 20 characters, is kept as the mobile; every
                    ' other part is moved into Comments. Example: "0912, 0935" leaves HomeMobile =
                    ' "0912" and adds " Mobile : 0935".
                    For pc = LBound(SPlitedPart) To UBound(SPlitedPart)
                        If pc = 0 Then
                            If Trim(SPlitedPart(pc)).Length < 20 Then
                                HomeMobile = Trim(SPlitedPart(pc))
                            Else
                                Comments += ControlChars.CrLf + " Mobile : " + Trim(SPlitedPart(pc))
                            End If
                        Else
                            Comments += ControlChars.CrLf + " Mobile : " + Trim(SPlitedPart(pc))
                        End If
                    Next
                    'AddVal in  iCODE table
                    iCompanyCityCd = cd_des.Save("tblIMS_City", cn.BusinessCity)

                    iHomeCityCd = cd_des.Save("tblIMS_City", cn.HomeCity)

                    iPJobTitleCd = cd_des.Save("tblIMS_PJobTitle", cn.JobTitle)

                    iCJobGroupCd = cd_des.Save("tblIMS_CJobGroup", cn.JobTitle)
                    Addlog("Proccess the contact information successfully", LogState.All)

                    ' A company name of at most one character makes this a person-only contact.
                    If cn.CompanyName.ToString.Length <= 1 Then
                        Addlog("the contact do'nt have company name...", LogState.All)
                        ' The first two branches give the same result, so in effect first and last
                        ' names are used only when the last name has at least two characters.
                        ' Example: last name "Li" keeps FirstName and "Li"; a one-letter last name
                        ' falls back to DisplayName with an empty first name.
                        If cn.FirstName.Length < 2 And cn.LastName.Length < 2 Then
                            chPFName = ""
                            chName = cn.DisplayName
                        ElseIf cn.LastName.Length < 2 Then
                            chPFName = ""
                            chName = cn.DisplayName
                        Else
                            chPFName = cn.FirstName
                            chName = cn.LastName
                        End If
                        ' The business fields are folded into the comment because this person row
                        ' is saved with home fields and no company.
                        Comments += preparePersonalAditionalbussinessInfo(cn)

                        Dim rp As ImportReport
                        rp = New ImportReport
                        Addlog("Now try to insert the person in the database", LogState.All)
                        rp.Contact = cn
                        rp.dispalyName = cn.DisplayName
                        ' Comments is cut to its first 255 characters. Example: a 300-character
                        ' comment loses its last 45. A message box warns the user on every contact
                        ' where this happens.
                        If Comments.Length > 255 Then
                            MsgBox("some Information may be currupt because the comment is too large for table", MsgBoxStyle.Critical)
                            Comments = Comments.Remove(255, Comments.Length - 255)
                        End If
                        ' Person saves pass 0 just after rep and company saves pass 1; the
                        ' argument after that is 0 here and the company id when a linked person is
                        ' saved.
                        iUid = cp.Save(mUserId, chName, chPFName, -1, -1, iHomeCityCd,
                                       cn.HomeFaxNumber, HomeMobile, cn.E_Mail, cn.PersonalHomePage, cn.HomePostalCode,
                                       cn.HomeAddress, Comments, mPersianDate, HomeTels(0),
                                       HomeTels(1), HomeTels(2), HomeTels(3), HomeTels(4), HomeTels(5), HomeTels(6),
                                       HomeTels(7), HomeTels(8), HomeTels(9), rep, 0, 0, iPJobTitleCd)
                        ' A non-negative result is the new row's id. -1 means the error was
                        ' logged. Any other negative value is reported as already present in the
                        ' database.
                        If iUid < 0 Then
                            rp.Description = IIf(iUid = -1, "The error is saved in log file", " Alreay added to the database")

                        Else

                            rp.Description = "Succeed"



                        End If
                        rp.Status = (iUid >= 0)
                        rp.index = iContact
                        mproccessed.Enqueue(rp)
                        Addlog("insert " + cn.DisplayName + "in the company successfully.", LogState.All)

                    Else

                        'Import tblIMSCompanyPerson..

                        iUid = cp.Save(mUserId, cn.CompanyName, "", iCJobGroupCd, -1, iCompanyCityCd,
cn.BussinessFaxNumber, HomeMobile, cn.E_Mail, cn.BusinessHomePage, cn.BusinessPostalCode,
cn.BusinessAddress, Comments, mPersianDate, CompanyTels(0),
CompanyTels(1), CompanyTels(2), CompanyTels(3), CompanyTels(4), CompanyTels(5), CompanyTels(6),
CompanyTels(7), CompanyTels(8), CompanyTels(9), rep, 1, 0, -1)


                        Dim rp As ImportReport
                        rp = New ImportReport
                        rp.Contact = cn
                        rp.dispalyName = cn.CompanyName
                        'Errer Code -2 is associated with 
                        'One Company That Require Two person With the Same CompanyName and other Contact Information
                        If iUid < 0 Then
                            rp.Description = IIf(iUid = -1, "The error is saved in log file", " Alreay added to the database")
                            rp.Status = False
                            rp.index = iContact
                            mproccessed.Enqueue(rp)

                            ' On -2 the company is still reported as failed, but iUid takes the id
                            ' in rep, so the person saved below is linked to that company instead
                            ' of to a negative id. On -1 there is no company, so the person is
                            ' saved with none (0).
                            If iUid = -2 Then
                                iUid = rep 'Set the company ID
                            Else
                                iUid = 0
                            End If
                        Else
                            rp.Description = "Succeed"
                            rp.Status = True
                            rp.index = iContact
                            mproccessed.Enqueue(rp)
                        End If
                        ' CompanyTel is reused here as scratch space for the display name.
                        ' Parentheses, spaces and commas are trimmed from both ends of both names,
                        ' which are then compared without regard to case. Example: "(Abc)" and
                        ' "abc," both become "ABC", so only the company row is saved.
                        CompanyTel = cn.DisplayName
                        CompanyTel = CompanyTel.Trim("("c, ")"c, " "c, ","c)
                        If UCase(CompanyTel) <> UCase(cn.CompanyName.ToString.Trim("("c, ")"c, " "c, ","c)) Then
                            rp = New ImportReport
                            rp.Contact = cn
                            ' Unlike the person-only branch, the display name is used when both
                            ' names are empty or when the last name has at most one character;
                            ' otherwise first and last names are used.
                            If cn.FirstName.Length = 0 And cn.LastName.Length = 0 Then
                                chPFName = ""
                                chName = cn.DisplayName
                            ElseIf cn.LastName.Length > 1 Then
                                chPFName = cn.FirstName
                                chName = cn.LastName
                            Else
                                chPFName = ""
                                chName = cn.DisplayName
                            End If
                            rp.dispalyName = cn.DisplayName
                            ' The person is linked through iUid, which is the new company id, the
                            ' existing company id after -2, or 0 after -1. It gets both the
                            ' job-group and the job-title codes, plus the home fields and
                            ' HomeTels.
                            icID = cp.Save(mUserId, chName, chPFName, iCJobGroupCd, -1, iHomeCityCd,
                                                                      cn.HomeFaxNumber, HomeMobile, cn.E_Mail, cn.PersonalHomePage, cn.HomePostalCode,
                                                                      cn.HomeAddress, Comments, mPersianDate, HomeTels(0),
                                                                      HomeTels(1), HomeTels(2), HomeTels(3), HomeTels(4), HomeTels(5), HomeTels(6),
                                                                      HomeTels(7), HomeTels(8), HomeTels(9), rep, 0, iUid, iPJobTitleCd)
                            If icID < 0 Then

                                rp.Description = IIf(icID = -1, "The error is saved in log file", " Alreay added to the database")
                                ' Only a failed linked-person save writes the names to the log at
                                ' error level.
                                Addlog(cn.DisplayName + " " + cn.CompanyName, LogState.Errors)
                                rp.Status = False
                                rp.index = iContact
                                mproccessed.Enqueue(rp)

                            Else
                                rp.Description = "succeed"
                                rp.Status = True
                                rp.index = iContact
                                mproccessed.Enqueue(rp)
                            End If
                        Else
                            ' Reached when the display name equals the company name; Debug.Print
                            ' writes only in builds that define DEBUG.
                            System.Diagnostics.Debug.Print(cn.DisplayName + " : " + cn.CompanyName)
                        End If


                    End If
                Catch SreportEx As Exception
                    ' The report made here has no display name set, only the contact, its index
                    ' and the exception message.
                    Dim rp As New ImportReport
                    rp.Description = "An exception : " + SreportEx.Message
                    rp.Contact = cn


                    rp.Status = False
                    rp.index = iContact
                    mproccessed.Enqueue(rp)
                    Addlog(SreportEx.Message, LogState.Errors)

                End Try

            Next
' Both normal completion and cancellation arrive here, so the address book is closed either way.
L1:
            wabclient.Close()

        Catch wabeEx As Exception
            ' Catches failures raised outside the per-contact Try, such as opening the address
            ' book or counting its contacts.
            MsgBox(wabeEx.Message())
        End Try

    End Sub
    ''' <summary>
    ''' Reads company rows (bC = 1) not marked deleted as contacts with only business fields set.
    ''' Returns Nothing on cancellation or on any error, and Export then stops.
    ''' </summary>
    Private Function GetCompanies() As ArrayList
        Dim comInfo As CompanyInfo
        Dim comInfos As New ArrayList
        Dim r As SqlDataReader

        ' bC = 1 selects company rows; persons are read later by Export using each company's iId.
        Dim cmd As New SqlCommand("Select * From tblIMS_companyPerson Where bDelete = 0 AND bC = 1", con)

        Dim tel As String = ""
        Dim co As cls_iCdDes = New cls_iCdDes(con, Me)
        Dim i, k As Integer
        k = 0
        Dim cn As clsContact
        Try

            r = cmd.ExecuteReader
            If r.HasRows Then
                Do While r.Read
                    ' The reader is closed before returning Nothing so Export can stop cleanly;
                    ' Export then closes the address book.
                    If mdlMain.mainExport.bkwExport.CancellationPending Then
                        r.Close()
                        Return Nothing
                    End If
                    RaiseEvent OnExportProccessCompnaies(0, k)
                    k = k + 1
                    ' The row id goes to the contact's constructor and is also kept in
                    ' CompanyInfo.iId.
                    cn = New clsContact(r("iId"))
                    cn.DisplayName = r("chName")
                    cn.CompanyName = r("chName")
                    cn.BusinessAddress = IIf(IsDBNull(r("chAddress")), "", r("chAddress"))
                    ' A null city code is passed as -1; the same applies to the job-group code
                    ' below.
                    cn.BusinessCity = co.GetchDes("tblIMS_City", IIf(IsDBNull(r("iCityCd")), -1, r("iCityCd")))
                    cn.BusinessHomePage = IIf(IsDBNull(r("chWeb_Page")), "", r("chWeb_Page"))
                    cn.BusinessPostalCode = IIf(IsDBNull(r("chPostalCode")), "", r("chPostalCode"))
                    cn.BussinessFaxNumber = IIf(IsDBNull(r("chFax")), "", r("chFax"))
                    'created tel number
                    tel = ""
                    ' Joins chTel1 to chTel10 with commas, the shape Import splits apart again. A
                    ' null column is skipped, but the first empty non-null column ends the loop.
                    ' Example: "1", null, "3", "", "5" gives "1,3".
                    For i = 1 To 10
                        If Not IsDBNull(r("chTel" + i.ToString)) Then

                            If r("chTel" + i.ToString).ToString.Length > 0 Then
                                If tel <> "" Then
                                    tel = tel + ","
                                End If
                                tel = tel + r("chTel" + i.ToString)
                            Else
                                Exit For
                            End If
                        End If
                    Next
                    cn.BussinessTelephoneNumber = tel

                    cn.Comment = IIf(IsDBNull(r("chNote")), "", r("chNote"))
                    cn.E_Mail = IIf(IsDBNull(r("chE_Mail")), "", r("chE_Mail"))
                    cn.HomeAddress = ""
                    cn.HomeCity = ""
                    cn.HomeFaxNumber = ""
                    cn.HomePostalCode = ""
                    cn.HomeTelephoneNumber = ""
                    ' The company's job group is exported as the contact's job title.
                    cn.JobTitle = co.GetchDes("tblIMS_CJobgroup", IIf(IsDBNull(r("iCJobGroupCd")), -1, r("iCJobGroupCd")))
                    cn.LastName = ""
                    cn.FirstName = ""
                    cn.MoblieTelephoneNumber = IIf(IsDBNull(r("chmobile")), "", r("chmobile"))
                    cn.PersonalHomePage = ""
                    comInfo = New CompanyInfo
                    comInfo.Company = cn
                    ' Kept beside the contact so Export can look up persons whose iCid matches
                    ' this company.
                    comInfo.iId = r("iId")
                    comInfos.Add(comInfo)
                Loop
            End If
            r.Close()
            Return comInfos
        Catch contactEx As Exception
            ' Any failure while reading returns Nothing, which makes Export close the address book
            ' and stop.
            Addlog(contactEx.Message + " GetContacts", LogState.Errors)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Clears mproccessed first and recreates the log file. It writes one contact per person of
    ''' each company, or the company alone when it has no persons, and then every person without a
    ''' company. Cancellation is checked before each company and each person row.
    ''' </summary>
    Public Sub Export(Optional ByVal FileName As String = "")
        Try
            CreateLogFile()
        Catch exm As Exception
            MsgBox(exm.Message())
        End Try

        Dim wabclient As clsWapWrapper
        wabclient = New clsWapWrapper
        Dim pass As String = ""
        Dim comInfos As ArrayList
        Dim com As CompanyInfo
        Dim r As SqlDataReader = Nothing
        Dim i As Integer
        Dim tel As String = ""
        mproccessed.Clear()
        Try
            wabclient.Open(FileName, pass, False)

            Dim co As cls_iCdDes
            Dim cmd As New SqlCommand
            cmd.Connection = con
            comInfos = GetCompanies()
            If comInfos Is Nothing Or mdlMain.mainExport.bkwExport.CancellationPending Then

                wabclient.Close()
                Exit Sub

            End If
            ' Counts companies and persons together, so Totalrows is larger than the number of
            ' companies that GetCompanies returned.
            cmd.CommandText = "Select Count(*)  as M  From tblIMS_companyPerson Where bDelete = 0"
            Try
                r = cmd.ExecuteReader
                r.Read()
                Totalrows = r("M")
                r.Close()
            Catch errTotalRows As Exception

                Addlog(errTotalRows.Message, LogState.Errors)
                If Not r Is Nothing Then
                    r.Close()
                End If
                wabclient.Close()
                Exit Sub
            End Try

            co = New cls_iCdDes(con, Me)
            Dim rpp As ExportReport

            rpp = New ExportReport
            If comInfos Is Nothing Then
                Exit Sub
            End If
            ' Each company is handled on its own, and its person reader is closed at the end of
            ' the iteration.
            For i = 0 To comInfos.Count - 1
                If mdlMain.mainExport.bkwExport.CancellationPending Then
                    wabclient.Close()
                    Exit Sub

                End If
                com = comInfos.Item(i)
                ' Each person starts again from the company's own e-mail and note.
                Dim coMail As String = com.Company.E_Mail, coNote As String = com.Company.Comment
                'First Export Person Containing This company...
                cmd.CommandText = "Select * From tblIMS_companyPerson Where bDelete = 0 AND bC = 0 And iCid = " + com.iId.ToString()
                r = cmd.ExecuteReader
                If r.HasRows Then
                    Try
                        Do While r.Read()
                            If mdlMain.mainExport.bkwExport.CancellationPending Then
                                r.Close()
                                wabclient.Close()
                                Exit Sub

                            End If

                            Try
                                rpp = New ExportReport
                                rpp.dispalyName = r("chName")
                                'Aggregation of company infoMation And Personal infoMation 
                                'In exporting

                                If coMail.Length < 1 Then

                                    ' A company without an e-mail takes the person's e-mail;
                                    ' otherwise the company e-mail stays and the person's is added
                                    ' to the company note as an "Email : ..." line.
                                    com.Company.E_Mail = IIf(IsDBNull(r("chE_Mail")), "", r("chE_Mail"))
                                Else


                                    com.Company.Comment = coNote + ControlChars.CrLf + "Email : " + r("chE_Mail")

                                End If
                                ' The display name takes the form "First Last _Company". The home
                                ' fields below come from the person row and are written onto the
                                ' company's own contact object.
                                com.Company.DisplayName = r("chPFName") & " " & r("chName") & " _" & com.Company.CompanyName
                                com.Company.FirstName = IIf(IsDBNull(r("chPFName")), "", r("chPFName"))
                                com.Company.LastName = IIf(IsDBNull(r("chName")), "", r("chName"))
                                com.Company.HomeAddress = IIf(IsDBNull(r("chAddress")), "", r("chAddress"))
                                com.Company.HomeCity = co.GetchDes("tblIMS_City", IIf(IsDBNull(r("iCityCd")), -1, r("iCityCd")))
                                com.Company.HomeFaxNumber = IIf(IsDBNull(r("chFax")), "", r("chFax"))
                                com.Company.HomePostalCode = IIf(IsDBNull(r("chPostalCode")), "", r("chPostalCode"))
                                com.Company.HomeTelephoneNumber = ""
                                com.Company.JobTitle = co.GetchDes("tblIMS_PJobTitle", IIf(IsDBNull(r("iPJobTitleCd")), -1, r("iPJobTitleCd")))
                                com.Company.MoblieTelephoneNumber = IIf(IsDBNull(r("chMobile")), "", r("chMobile"))
                                com.Company.PersonalHomePage = IIf(IsDBNull(r("chWeb_page")), "", r("chWeb_page"))

                                ' Every person of this company, and its report, uses the same
                                ' contact object, which is changed again for the next person.
                                rpp.Contact = com.Company
                            Catch ex2 As Exception
                                ' The index is the company's iId, not the person's, so the reports
                                ' for all persons of one company share it.
                                rpp.Description = "contact already added in Address book" + ex2.Message
                                rpp.Status = False
                                rpp.index = com.iId
                                mproccessed.Enqueue(rpp)
                                Continue Do
                            End Try
                            Try
                                ' rpp.Description is still unset when it is passed, and it is
                                ' overwritten with "Success" once AddContact returns without
                                ' throwing.
                                wabclient.AddContact(com.Company, rpp.Description)
                                rpp.Description = "Success"
                                rpp.Status = True
                                rpp.index = com.iId
                                mproccessed.Enqueue(rpp)
                            Catch ex3 As Exception

                                rpp.Description = "contact already added in Address book" + ex3.Message
                                rpp.Status = False
                                rpp.index = com.iId
                                mproccessed.Enqueue(rpp)
                            End Try


                        Loop
                    Catch ex4 As Exception

                    End Try
                Else
                    'Company that Not Contain Person
                    Try


                        ' A company with no persons is written with only its company fields, as
                        ' GetCompanies filled them.
                        rpp = New ExportReport
                        rpp.Contact = com.Company
                        rpp.dispalyName = com.Company.CompanyName

                        wabclient.AddContact(com.Company, rpp.Description)
                        rpp.Description = "Success"
                        rpp.Status = True
                        rpp.index = com.iId
                        mproccessed.Enqueue(rpp)

                    Catch ex3 As Exception
                        rpp.Description = "contact already added in Address book" + ex3.Message
                        rpp.Status = False
                        rpp.dispalyName = com.Company.CompanyName
                        rpp.index = com.iId
                        mproccessed.Enqueue(rpp)

                    End Try
                End If

                ' The reader must be closed before the next ExecuteReader on the same connection,
                ' which the next company's query or the person query below needs.
                r.Close()
            Next


            'In Person

            cmd.CommandText = "Select * From tblIMS_companyPerson Where bDelete = 0 AND bC = 0 And iCid = 0 "
            ' iCid = 0 selects persons that belong to no company.
            r = cmd.ExecuteReader
            If r.HasRows Then
                Dim cn As clsContact
                Do While r.Read()
                    Try
                        rpp = New ExportReport

                        If mdlMain.mainExport.bkwExport.CancellationPending Then
                            r.Close()
                            wabclient.Close()
                            Exit Sub

                        End If

                        cn = New clsContact(r("iId"))
                        ' The display name is "First Last"; the company and business fields are
                        ' emptied so that only home data is written.
                        cn.DisplayName = r("chPFName") & " " & r("chName")
                        cn.CompanyName = ""
                        cn.BusinessAddress = ""
                        cn.BusinessCity = ""
                        cn.BusinessHomePage = ""
                        cn.BusinessPostalCode = ""
                        cn.BussinessFaxNumber = ""
                        cn.BussinessTelephoneNumber = ""
                        cn.Comment = IIf(IsDBNull(r("chNote")), "", r("chNote").ToString)
                        cn.E_Mail = IIf(IsDBNull(r("chE_Mail")), "", r("chE_Mail"))
                        cn.HomeAddress = IIf(IsDBNull(r("chAddress")), "", r("chAddress"))
                        cn.HomeCity = co.GetchDes("tblIMS_City", r("iCityCd"))
                        cn.HomeFaxNumber = IIf(IsDBNull(r("chFax")), "", r("chFax"))
                        cn.HomePostalCode = IIf(IsDBNull(r("chPostalCode")), "", r("chPostalCode"))
                        tel = ""
                        For i = 1 To 10
                            ' A null column is not Nothing, and its text is empty, so it is
                            ' skipped like an empty one. Unlike GetCompanies, an empty column does
                            ' not stop the loop. Example: "1", "", "3" gives "1,3".
                            If Not r("chTel" + i.ToString) Is Nothing AndAlso r("chTel" + i.ToString).ToString.Length > 0 Then

                                If tel <> "" Then
                                    tel = tel + ","
                                End If
                                tel = tel + r("chTel" + i.ToString).ToString()

                            End If

                        Next
                        cn.HomeTelephoneNumber = tel
                        cn.JobTitle = co.GetchDes("tblIMS_CJobGroup", r("iCJobGroupCd"))
                        cn.LastName = r("chName")
                        cn.FirstName = IIf(IsDBNull(r("chPFName")), "", r("chPFName"))
                        cn.MoblieTelephoneNumber = r("chmobile").ToString
                        cn.PersonalHomePage = IIf(IsDBNull(r("chWeb_Page")), "", r("chWeb_Page"))
                        rpp.Contact = cn
                        wabclient.AddContact(cn, rpp.Description)
                        rpp.Description = "Success"
                        rpp.Status = True
                        rpp.dispalyName = r("chName")
                        ' Here the index is the person's own iId, while company persons above use
                        ' the company's id.
                        rpp.index = r("iId")
                        mproccessed.Enqueue(rpp)
                    Catch ex2 As Exception

                        ' The failure report keeps the index of 0 that a new report starts with,
                        ' and the error is also logged.
                        rpp.Description = "contact already added in Address book" + ex2.Message
                        rpp.Status = False
                        rpp.dispalyName = r("chPFName") & " " & r("chName")
                        mproccessed.Enqueue(rpp)
                        Addlog(ex2.Message + "in Export one person", LogState.Errors)
                    End Try
                Loop
            End If

            r.Close()
            wabclient.Close()
            RaiseEvent OnExportCompleted(0)
        Catch e As Exception
            ' Logging at the current threshold means this entry always passes the filter in
            ' Addlog.
            Addlog(e.Message + "In Exporting one contact", mLogSt)
            ' The reader and the address book are closed, so the contacts added so far are kept.
            If Not r Is Nothing Then r.Close()
            Try
                wabclient.Close()
            Catch
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' Closes the shared connection only when it exists and is not already closed; a failure is
    ''' shown to the user and logged.
    ''' </summary>
    Public Sub closeSqlConnection()
        If Not con Is Nothing Then
            If con.State() <> ConnectionState.Closed Then
                Try
                    con.Close()
                Catch ex As Exception
                    MsgBox(ex.Message())
                    Addlog(ex.Message + " in close connection", LogState.Errors)
                End Try

            End If
        End If
    End Sub
    ''' <summary>
    ''' Records the server name, closes any open connection, then sets a new connection string from
    ''' ServerName and the SQL user id and password in My.Settings before opening it. Every failure
    ''' is shown in a message box and returns False, so callers must check the result before calling
    ''' Import or Export.
    ''' </summary>
    Public Function ConnectToSqlServer(Optional ByVal ServerName As String = "(local)") As Boolean
        Server = ServerName
        Try
            ' An open connection cannot take a new connection string, so it is closed first.
            If con.State = ConnectionState.Open Then
                con.Close()
            End If

            con.ConnectionString = "Data Source=" + ServerName + ";Initial Catalog=NorvivexCo;Connect Timeout=30;User Instance=False;User ID=" + My.Settings.SqlUserId + ";Password=" + My.Settings.SqlPassword + ";"
            Try
                con.Open()
            Catch ec As Exception
                MsgBox(ec.Message())
                Return False
            End Try
            Return True

        Catch e As Exception
            MsgBox(e.Message())
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Pairs a company contact with the row id that Export uses to find that company's persons.
    ''' </summary>
    Private Structure CompanyInfo
        Dim Company As clsContact
        Dim iId As Integer
    End Structure

    ''' <summary>
    ''' The Integer pdate is widened into the Long field.
    ''' </summary>
    Public Sub New(ByVal uid As Integer, ByVal pdate As Integer)
        con = New SqlConnection
        mproccessed = Queue.Synchronized(mproccessed)

        mPersianDate = pdate
        mUserId = uid


    End Sub
    ''' <summary>
    ''' Leaves mUserId at 1 and mPersianDate at 0, and these are the values later saves use.
    ''' </summary>
    Public Sub New()
        con = New SqlConnection
        mproccessed = Queue.Synchronized(mproccessed)
    End Sub

End Class
