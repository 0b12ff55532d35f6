' Runs as a scheduled job that logs in to a SmarTeam session and sends three batches of task
' notification mails, each built from one SQL query. The batches are tasks planned to start today
' (mailed to each assigned user), overdue unfinished tasks (mailed to each assigned user), and
' overdue unfinished tasks mailed to each project manager with the task owner shown. Main works
' through a fixed chain of Try blocks: connect, load translated texts and class metadata, then a
' query step and a mail step for each batch. Every Catch writes to the "Mail Notification" event
' log, terminates the engine and returns, so a failure in any step skips all later batches. Each
' mail step walks rows sorted by recipient and gathers consecutive rows into one body per
' recipient, which is why every query ends with ORDER BY on the recipient's OBJECT_ID.
Option Strict Off
Option Explicit On
Imports SmarTeam.Std
Imports SmarTeam.Std.Foundation
Imports SmarTeam.Std.Interop.SmarTeam
Module modMain

    ''' <summary>
    ''' Sets no exit code and returns nothing to the caller; the only record of the outcome is the
    ''' event log: one entry at start, one per failure, and one at a normal end.
    ''' </summary>
    Public Sub Main(ByVal CmdArgs() As String)
        '****************************************************************************************
        'This job send mail as follows.
        '   1. Assigned task mail - This job is scheduled per day(Morning time)to notify users of today-task.
        '    Send a list of today-task to the relevant user.
        '(Prerequiste - Users should be set at each task.)
        '   2. Delayed task mail - This job is scheduled per hour.
        '    Send a list of delayed tasks to the relevant user.
        '(Prerequiste - Users should be set at each task.)
        '   3. Delayed task mail - This job is scheduled per hour.
        '    Send a list of delayed tasks to the relevant project PM.
        '(Prerequiste - Users should be set at each project.)
        '
        'Note : This job executed on WebHelper.
        '****************************************************************************************
        Dim sBody As String
        Dim sUserName, sUserPwd As String
        Dim oSmarTeam As SmApplic.SmEngine
        Dim oSmSession As SmApplic.ISmSession
        Dim oSmDatabase As SmApplic.SmDatabase
        Dim sErrClass, sErrTask As String
        Dim sErrSend As String
        Dim sNoUser, sUpdateRequest, sTodayIntro, sProjectNoLabel, sProjectNameLabel, sOwnerLabel, sCheckRequest As String
        Dim sProgressLabel, sDelayedIntro, sTaskInfoHeading, sTaskNameLabel, sTodaySubject, sTaskNameColumn, sTargetFinishLabel, sDelayedSubject As String
        Dim sPrjNameColumn As String
        ' oTaskSuperClass supplies the table the task rows are read from, while oTaskClass
        ' supplies the CLASS_ID that filters those rows down to tasks of this one class.
        Dim oTaskClass, oTaskSuperClass, oUserClass, oPrjClass, oLeafClass, oLinkClass As SmApplic.ISmClass
        Dim oSimpleQuery As SmApplic.ISmSimpleQuery
        ' lPreno holds the OBJECT_ID of the recipient whose mail is being built in a send loop; 0
        ' means no recipient yet, so the grouping relies on real object ids being greater than
        ' zero.
        Dim lPreno As Long
        ' sPreEmail is that recipient's USER_EMAIL, taken from the first row of their group and
        ' used when the group's mail is flushed.
        Dim sPreEmail As String
        Dim oOwner As SmApplic.ISmObject
        Dim sUser As String
        ' sServer comes from the "SmarTeamServer" config entry and becomes the host part of every
        ' task URL in the mail bodies.
        Dim sServer As String
        ' oLinkTypes is the lookup list referenced by the CN_LINK_TYPE attribute of the
        ' project-user relation class; the PM query takes the Id of its PM-role entry so that only
        ' links of that role match.
        Dim oLinkTypes As SmApplic.ISmLookUpObjects
        Dim oNls As NlsUtility
        Dim sNlsFile As String
        Dim i As Integer

        ' Connection stage; any failure here logs the message and ends the job before anything is
        ' queried or mailed.
        Try
            '****************************************************************************************
            'Log in to SmarTeam
            '  Initialize SmartEngine
            '  Initialize SmartSession
            '  Open Database
            ' User Log In 
            '****************************************************************************************
            'Log
            System.Diagnostics.EventLog.WriteEntry("Mail Notification", _
                           "Start : " & DateTime.Now)

            'Retrieve session parameters from standard input
            If CmdArgs.Length > 2 Then  'When it debugs called by AddIn
                ' More than two arguments supply the user name and password. Exactly one supplies
                ' only the user name with an empty password. Any other count falls back to the
                ' fixed "jobuser" account with an empty password.
                sUserName = CmdArgs(0)
                sUserPwd = CmdArgs(1)
            ElseIf CmdArgs.Length = 1 Then  'When this process already logged in
                sUserName = CmdArgs(0)
                sUserPwd = ""
            Else
                sUserName = "jobuser"
                sUserPwd = ""
            End If

            'Initialize Engine
            oSmarTeam = CreateObject("SmApplic.SmEngine")
            ' Init reads the named ini file. The session is then created for the engine's current
            ' configuration, and Databases(0) is the database opened, so only the first configured
            ' database is ever used.
            oSmarTeam.Init("SmTeam32.ini")

            'Open Session
            oSmSession = oSmarTeam.CreateSession("", oSmarTeam.ConfigurationName)

            'Open Database
            oSmDatabase = oSmarTeam.Databases(0)
            ' Alias and password come from the engine's database entry, so only the user login
            ' below depends on the command line.
            oSmSession.OpenDatabaseConnection(oSmDatabase.Alias, oSmDatabase.Password, True)

            'Login
            oSmSession.UserLogin(sUserName, sUserPwd)

        Catch ex As Exception
            ' A connection error is only logged; no mail is attempted.
            System.Diagnostics.EventLog.WriteEntry("Mail Notification", _
                           "SMARTEAM Connection Error : " & ex.Message)
            ' Terminate has its own Try because the engine may be half set up, or not created at
            ' all, when the failure occurs. Any error from it is swallowed so the Return is still
            ' reached.
            Try
                oSmarTeam.Terminate()
            Catch
                'Ignore Error
            End Try
            Return
        End Try

        ' Setup stage: loads the translated mail texts, resolves class, table and column names,
        ' and reads the server name; every later query and mail body depends on these values.
        Try
            '************************************************************************************
            '1. Assigned task mail - This job is scheduled per day(Morning time)to notify users 
            '                        of today-task. Send a list of today-task to the relevant 
            '                        user.
            '************************************************************************************
            '
            '*************************
            'NLS
            '*************************
            sNlsFile = "smarteam.std.NLS.Controls.PMS"
            ' Each text is fetched from the PMS message file by key, with an English text passed
            ' beside the key; the label texts end in ": " and are followed directly by a value in
            ' the mail bodies.
            sErrClass = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILCLASSERR", "Error was happened when getting class information : ")
            sErrTask = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILTASKERR", "Error was happened when retrieving task information : ")
            sErrSend = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILSENDERR", "Error was happened when sending mail : ")
            sProjectNoLabel = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILPROJECTNO", "Project No   : ")
            sProjectNameLabel = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILPROJECTNAME", "Project Name : ")
            sTaskNameLabel = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILTASKNAME", "Task Name    : ")
            sTargetFinishLabel = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILTFD", "Target Finish Date : ")
            sTaskInfoHeading = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILTASKINFO", "<Task Info>")
            sTodaySubject = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILTASKTITLE", "Tasks what should be started today")
            sNoUser = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILNOUSER", "No assigned user")
            sOwnerLabel = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILOWNER", "Owner          : ")
            sProgressLabel = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILPRATIO", "Progress Ratio : ")
            sDelayedSubject = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILTASKTITLE2", "Delayed Tasks")
            sTodayIntro = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILTASKBODY1", "Following tasks were planned to be started today.")
            sDelayedIntro = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILTASKBODY2", "Following tasks are being delayed.")
            sUpdateRequest = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILTASKBODY3", "Update after finishing.")
            sCheckRequest = _
                NlsUtility.GetTranslatedMessage(sNlsFile, "MAILTASKBODY4", "Please check owner and task.")
            '
            '*************************
            'Class
            '*************************
            'Task
            oTaskClass = oSmSession.MetaInfo.SmClassByName(CommonModule2.GetRealName(oSmSession, "TASK_CLASS"))
            ' Task rows are read from the super class's table, so every query adds a CLASS_ID
            ' equal to oTaskClass.ClassId to keep only rows of the task class itself.
            oTaskSuperClass = oSmSession.MetaInfo.SmClass(oTaskClass.SuperClassId)
            'User
            oUserClass = oSmSession.MetaInfo.SmClassByName("Users")
            'Project
            oPrjClass = oSmSession.MetaInfo.SmClassByName(CommonModule2.GetRealName(oSmSession, "PRJ_CLASS"))
            'Project Assignment
            oLeafClass = oSmSession.MetaInfo.SmClassByName(CommonModule2.GetRealName(oSmSession, "PRJ_LEAF_CLASS"))
            'Project and User Relationship
            oLinkClass = oSmSession.MetaInfo.SmClassByName(CommonModule2.GetRealName(oSmSession, "USR_PRJ_REL"))
            '
            '*************************
            'Field Name
            '*************************
            sPrjNameColumn = CommonModule2.GetRealName(oSmSession, "PRJ_NAME")
            ' sPrjNameColumn and sTaskNameColumn hold the real column names for the project name and
            ' task name. The queries select them under these names and the mail bodies read them
            ' back the same way.
            sTaskNameColumn = CommonModule2.GetRealName(oSmSession, "PMS_NAME")
            '
            '*************************
            'LookUpList
            '*************************
            oLinkTypes = oSmSession.ObjectStore.GetLookUpList(CType(oSmSession.MetaInfo.SmClassByName(CommonModule2.GetClassName(oSmSession, CommonModule2.Classes.PrjUserRel)).Attributes.ItemByName("CN_LINK_TYPE").ReferencedClassId, Short))
            '
            '*************************
            'Config
            '*************************
            'SmarTeam Server
            sServer = CommonModule2.ReadConfig(oSmSession, "SmarTeamServer")

        Catch ex As Exception
            ' If the failure happens before the messages are loaded, sErrClass is still Nothing. VB
            ' concatenation treats it as empty, so the entry holds just the exception text.
            System.Diagnostics.EventLog.WriteEntry("Mail Notification", sErrClass & ex.Message)
            ' A setup failure stops the job here, before any query runs.
            Try
                oSmarTeam.Terminate()
            Catch
                'Ignore Error
            End Try
            Return
        End Try

        ' Stage 1 query: tasks whose planned start falls on today's date, joined through
        ' PMS_TASKUSER to their assigned users and to their project. A task with several users
        ' yields one row per user, so each of them receives it.
        Try
            '*************************
            'Get assigned user by project
            '*************************
            'Query
            oSimpleQuery = oSmSession.ObjectStore.NewSimpleQuery
            oSimpleQuery.RunQueryMode = SmApplic.RunQueryModeEnum.rqNormal

            ' The two branches build the same join and differ only in date syntax. Type 4 compares
            ' the year, month and day of CN_PLAN_START with GETDATE(); type 2 compares
            ' 'YYYY/MM/DD' strings from TO_CHAR against SYSDATE. Both ignore the time of day, so a
            ' task starting at 17:30 today still matches a morning run.
            If oSmSession.Database.DatabaseType = 4 Then
                ' The NOT clause drops a task only when it has a result end date and progress of
                ' exactly 100. A task at 100 without CN_RESULT_END, or one with an end date at 90,
                ' is still mailed. ORDER BY AA.OBJECT_ID keeps each user's rows together for the
                ' send loop.
                oSimpleQuery.SelectStatement = "SELECT BB." & sTaskNameColumn & ", BB.OBJECT_ID AS PMSOBJECTID, BB.CLASS_ID AS PMSCLASSID, " & _
                        "AA.OBJECT_ID, AA.LOGIN, AA.FIRST_NAME, AA.USER_EMAIL, BB.CN_PROGRESS, BB.CN_PLAN_END, " & _
                        " CC." & CommonModule2.GetRealName(oSmSession, "PRJ_ID") & ", CC." & sPrjNameColumn & _
                        " FROM " & oUserClass.TableName & " AA, " & oTaskSuperClass.TableName & " BB, " & oPrjClass.TableName & " CC, PMS_TASKUSER DD " & _
                        " WHERE BB.OBJECT_ID = DD.CN_TASK_ID AND DD.CN_RELUSER_ID = AA.OBJECT_ID AND " & _
                        "BB.CN_PROJECT_ID = CC.OBJECT_ID AND  BB.CLASS_ID = " & oTaskClass.ClassId & _
                        " AND YEAR(BB.CN_PLAN_START) = YEAR(GETDATE()) AND MONTH(BB.CN_PLAN_START) = MONTH(GETDATE()) " & _
                        "AND DAY(BB.CN_PLAN_START) = DAY(GETDATE()) " & _
                        "AND NOT ( BB.CN_RESULT_END IS NOT NULL AND BB.CN_PROGRESS = 100 ) ORDER BY AA.OBJECT_ID"
            ElseIf oSmSession.Database.DatabaseType = 2 Then
                oSimpleQuery.SelectStatement = "SELECT BB." & sTaskNameColumn & ", BB.OBJECT_ID AS PMSOBJECTID, BB.CLASS_ID AS PMSCLASSID, " & _
                        "AA.OBJECT_ID, AA.LOGIN, AA.FIRST_NAME, AA.USER_EMAIL, BB.CN_PROGRESS, BB.CN_PLAN_END, " & _
                        " CC." & CommonModule2.GetRealName(oSmSession, "PRJ_ID") & ", CC." & sPrjNameColumn & _
                        " FROM " & oUserClass.TableName & " AA, " & oTaskSuperClass.TableName & " BB, " & oPrjClass.TableName & " CC, PMS_TASKUSER DD " & _
                        " WHERE BB.OBJECT_ID = DD.CN_TASK_ID AND DD.CN_RELUSER_ID = AA.OBJECT_ID AND " & _
                        "BB.CN_PROJECT_ID = CC.OBJECT_ID AND  BB.CLASS_ID = " & oTaskClass.ClassId & _
                        " AND TO_CHAR(BB.CN_PLAN_START,'YYYY/MM/DD') = TO_CHAR(SYSDATE,'YYYY/MM/DD') " & _
                        "AND NOT ( BB.CN_RESULT_END IS NOT NULL AND BB.CN_PROGRESS = 100 ) ORDER BY AA.OBJECT_ID"
            End If

            'Run
            oSimpleQuery.Run()
        Catch ex As Exception
            ' A stage 1 query failure ends the whole job, so stages 2 and 3 are not attempted in
            ' this run.
            System.Diagnostics.EventLog.WriteEntry("Mail Notification", sErrTask & ex.Message)
            Try
                oSmarTeam.Terminate()
            Catch
                'Ignore Error
            End Try
            Return
        End Try

        ' Stage 1 send loop, a control break on the user's OBJECT_ID. Rows for the same user are
        ' appended to one body, and a new id flushes the previous body before starting a fresh
        ' one. lPreno is reset to 0 first so the first row always opens a new body.
        Try
            '*************************
            'Send Mail
            '*************************
            lPreno = 0
            ' Example: for rows whose OBJECT_ID runs 5, 5, 9, row 0 starts a body for 5 and sends
            ' nothing. Row 1 appends to it. Row 2 sends user 5's two-task mail and starts a body
            ' for 9, and the call after the loop sends 9's mail. With no rows the loop is skipped,
            ' lPreno stays 0 and no mail goes out.
            For i = 0 To oSimpleQuery.QueryResult.RecordCount - 1
                If lPreno = oSimpleQuery.QueryResult.Value("OBJECT_ID", i) Then
                    ' Adds one more task block for the same user: heading, project number and
                    ' name, task name, target finish, and a web editor link built from the task's
                    ' CLASS_ID and OBJECT_ID.
                    sBody = sBody & vbCrLf & vbCrLf & sTaskInfoHeading & vbCrLf & sProjectNoLabel & oSimpleQuery.QueryResult.ValueAsString(CommonModule2.GetRealName(oSmSession, "PRJ_ID"), i) & _
                                vbCrLf & sProjectNameLabel & oSimpleQuery.QueryResult.ValueAsString(sPrjNameColumn, i) & _
                                vbCrLf & sTaskNameLabel & oSimpleQuery.QueryResult.ValueAsString(sTaskNameColumn, i) & _
                                vbCrLf & sTargetFinishLabel & oSimpleQuery.QueryResult.ValueAsString("CN_PLAN_END", i) & _
                                vbCrLf & "URL : http://" & sServer & "/WebEditor/Views/Object/?CID=" & oSimpleQuery.QueryResult.ValueAsString("PMSCLASSID", i) & "&&OID=" & oSimpleQuery.QueryResult.ValueAsString("PMSOBJECTID", i) & "&MODE=so"
                Else
                    ' Skipped on the first row, when lPreno is still 0 and no body has been built.
                    If lPreno > 0 Then
                        ' The first address passed is the logged-in account's USER_EMAIL, read
                        ' from the session on every call. The second is the grouped user's address
                        ' held in sPreEmail.
                        modSendMail.sendMail(oSmSession, oSmSession.UserMetaInfo.User.Data.ValueAsString("USER_EMAIL"), sPreEmail, sTodaySubject, sBody)
                    End If
                    ' From here lPreno and sPreEmail describe this row's user. sBody is
                    ' overwritten rather than appended, which also discards any text left from an
                    ' earlier group or stage.
                    lPreno = oSimpleQuery.QueryResult.Value("OBJECT_ID", i)
                    sPreEmail = oSimpleQuery.QueryResult.ValueAsString("USER_EMAIL", i)
                    ' A new body opens with the today intro and blank lines, followed by the first
                    ' task block in the same layout as the appended ones.
                    sBody = sTodayIntro & vbCrLf & vbCrLf & vbCrLf & sTaskInfoHeading & vbCrLf & sProjectNoLabel & oSimpleQuery.QueryResult.ValueAsString(CommonModule2.GetRealName(oSmSession, "PRJ_ID"), i) & _
                                vbCrLf & sProjectNameLabel & oSimpleQuery.QueryResult.ValueAsString(sPrjNameColumn, i) & _
                                vbCrLf & sTaskNameLabel & oSimpleQuery.QueryResult.ValueAsString(sTaskNameColumn, i) & _
                                vbCrLf & sTargetFinishLabel & oSimpleQuery.QueryResult.ValueAsString("CN_PLAN_END", i) & _
                                vbCrLf & "URL : http://" & sServer & "/WebEditor/Views/Object/?CID=" & oSimpleQuery.QueryResult.ValueAsString("PMSCLASSID", i) & "&&OID=" & oSimpleQuery.QueryResult.ValueAsString("PMSOBJECTID", i) & "&MODE=so"
                End If
            Next

            ' Flushes the last group, which the loop never sends because no later row carries a
            ' different id.
            If lPreno > 0 Then
                modSendMail.sendMail(oSmSession, oSmSession.UserMetaInfo.User.Data.ValueAsString("USER_EMAIL"), sPreEmail, sTodaySubject, sBody)
            End If
        Catch ex As Exception
            ' A send failure stops the job, so users after the failing one in this stage, and all
            ' of stages 2 and 3, get no mail in this run.
            System.Diagnostics.EventLog.WriteEntry("Mail Notification", sErrTask & ex.Message)
            Try
                oSmarTeam.Terminate()
            Catch
                'Ignore Error
            End Try
            Return
        End Try
        '
        '
        '************************************************************************************
        '2. Delayed task mail - This job is scheduled per hour.
        '   Send a list of delayed tasks to the relevant user.
        '************************************************************************************
        '
        '*************************
        'Get delayed tasks
        '*************************
        'Query
        Try
            ' Stage 2 query: same joins and ordering as stage 1, but it selects tasks whose
            ' planned end lies before the current moment. Nothing is marked as notified, so every
            ' run mails the full list of overdue tasks again.
            oSimpleQuery = oSmSession.ObjectStore.NewSimpleQuery
            oSimpleQuery.RunQueryMode = SmApplic.RunQueryModeEnum.rqNormal

            ' CN_PLAN_END is compared with the full date and time, so a task due at 09:00 today
            ' counts as delayed in a 10:00 run but not in an 08:00 run. A task counts as finished
            ' here when it has CN_RESULT_END and progress of at least 100.
            If oSmSession.Database.DatabaseType = 4 Then
                oSimpleQuery.SelectStatement = "SELECT BB." & sTaskNameColumn & ",  BB.OBJECT_ID AS PMSOBJECTID, BB.CLASS_ID AS PMSCLASSID, " & _
                           "AA.OBJECT_ID, AA.LOGIN, AA.FIRST_NAME, AA.USER_EMAIL, BB.CN_PROGRESS, BB.CN_PLAN_END, " & _
                           " CC." & CommonModule2.GetRealName(oSmSession, "PRJ_ID") & ", CC." & sPrjNameColumn & _
                           " FROM " & oUserClass.TableName & " AA, " & oTaskSuperClass.TableName & " BB, " & oPrjClass.TableName & " CC, PMS_TASKUSER DD " & _
                           " WHERE BB.OBJECT_ID = DD.CN_TASK_ID AND DD.CN_RELUSER_ID = AA.OBJECT_ID AND " & _
                           "BB.CN_PROJECT_ID = CC.OBJECT_ID AND  BB.CLASS_ID = " & oTaskClass.ClassId & _
                           " AND BB.CN_PLAN_END < GETDATE() AND NOT(BB.CN_RESULT_END IS NOT NULL AND BB.CN_PROGRESS >= 100) ORDER BY AA.OBJECT_ID"
            ElseIf oSmSession.Database.DatabaseType = 2 Then
                oSimpleQuery.SelectStatement = "SELECT BB." & sTaskNameColumn & ",  BB.OBJECT_ID AS PMSOBJECTID, BB.CLASS_ID AS PMSCLASSID, " & _
                           "AA.OBJECT_ID, AA.LOGIN, AA.FIRST_NAME, AA.USER_EMAIL, BB.CN_PROGRESS, BB.CN_PLAN_END, " & _
                           " CC." & CommonModule2.GetRealName(oSmSession, "PRJ_ID") & ", CC." & sPrjNameColumn & _
                           " FROM " & oUserClass.TableName & " AA, " & oTaskSuperClass.TableName & " BB, " & oPrjClass.TableName & " CC, PMS_TASKUSER DD " & _
                           " WHERE BB.OBJECT_ID = DD.CN_TASK_ID AND DD.CN_RELUSER_ID = AA.OBJECT_ID AND " & _
                           "BB.CN_PROJECT_ID = CC.OBJECT_ID AND  BB.CLASS_ID = " & oTaskClass.ClassId & _
                           " AND BB.CN_PLAN_END < SYSDATE AND NOT(BB.CN_RESULT_END IS NOT NULL AND BB.CN_PROGRESS >= 100) ORDER BY AA.OBJECT_ID"
            End If

            'Run
            oSimpleQuery.Run()
        Catch ex As Exception
            ' A stage 2 query failure ends the job and stage 3 is skipped.
            System.Diagnostics.EventLog.WriteEntry("Mail Notification", sErrTask & ex.Message)
            Try
                oSmarTeam.Terminate()
            Catch
                'Ignore Error
            End Try
            Return
        End Try

        ' Stage 2 send loop with the same grouping as stage 1. lPreno is reset to 0 again so a
        ' user id left from stage 1 cannot match the first row and append to the old body. Each
        ' task block here also shows CN_PROGRESS.
        Try
            '*************************
            'Send Mail
            '*************************
            lPreno = 0
            For i = 0 To oSimpleQuery.QueryResult.RecordCount - 1
                If lPreno = oSimpleQuery.QueryResult.Value("OBJECT_ID", i) Then
                    sBody = sBody & vbCrLf & vbCrLf & sTaskInfoHeading & vbCrLf & sProjectNoLabel & oSimpleQuery.QueryResult.ValueAsString(CommonModule2.GetRealName(oSmSession, "PRJ_ID"), i) & _
                                vbCrLf & sProjectNameLabel & oSimpleQuery.QueryResult.ValueAsString(sPrjNameColumn, i) & _
                                vbCrLf & sTaskNameLabel & oSimpleQuery.QueryResult.ValueAsString(sTaskNameColumn, i) & _
                                vbCrLf & sProgressLabel & oSimpleQuery.QueryResult.ValueAsString("CN_PROGRESS", i) & _
                                vbCrLf & sTargetFinishLabel & oSimpleQuery.QueryResult.ValueAsString("CN_PLAN_END", i) & _
                                vbCrLf & "URL : http://" & sServer & "/WebEditor/Views/Object/?CID=" & oSimpleQuery.QueryResult.ValueAsString("PMSCLASSID", i) & "&&OID=" & oSimpleQuery.QueryResult.ValueAsString("PMSOBJECTID", i) & "&MODE=so"
                Else
                    If lPreno > 0 Then
                        modSendMail.sendMail(oSmSession, oSmSession.UserMetaInfo.User.Data.ValueAsString("USER_EMAIL"), sPreEmail, sDelayedSubject, sBody)
                    End If
                    lPreno = oSimpleQuery.QueryResult.Value("OBJECT_ID", i)
                    sPreEmail = oSimpleQuery.QueryResult.ValueAsString("USER_EMAIL", i)
                    ' Delayed-task bodies open with the delay intro and the request to update
                    ' after finishing, then the first task block.
                    sBody = sDelayedIntro & vbCrLf & sUpdateRequest & vbCrLf & vbCrLf & sTaskInfoHeading & vbCrLf & sProjectNoLabel & oSimpleQuery.QueryResult.ValueAsString(CommonModule2.GetRealName(oSmSession, "PRJ_ID"), i) & _
                                vbCrLf & sProjectNameLabel & oSimpleQuery.QueryResult.ValueAsString(sPrjNameColumn, i) & _
                                vbCrLf & sTaskNameLabel & oSimpleQuery.QueryResult.ValueAsString(sTaskNameColumn, i) & _
                                vbCrLf & sProgressLabel & oSimpleQuery.QueryResult.ValueAsString("CN_PROGRESS", i) & _
                                vbCrLf & sTargetFinishLabel & oSimpleQuery.QueryResult.ValueAsString("CN_PLAN_END", i) & _
                                vbCrLf & "URL : http://" & sServer & "/WebEditor/Views/Object/?CID=" & oSimpleQuery.QueryResult.ValueAsString("PMSCLASSID", i) & "&&OID=" & oSimpleQuery.QueryResult.ValueAsString("PMSOBJECTID", i) & "&MODE=so"
                End If
            Next

            ' Sends the last user's delayed-task mail.
            If lPreno > 0 Then
                modSendMail.sendMail(oSmSession, oSmSession.UserMetaInfo.User.Data.ValueAsString("USER_EMAIL"), sPreEmail, sDelayedSubject, sBody)
            End If
        Catch ex As Exception
            ' Stage 2 send failures are logged with the send-error prefix, and stage 3 is skipped.
            System.Diagnostics.EventLog.WriteEntry("Mail Notification", sErrSend & ex.Message)
            Try
                oSmarTeam.Terminate()
            Catch
                'Ignore Error
            End Try
            Return
        End Try
        '
        '
        '************************************************************************************
        '3. Delayed task mail - This job is scheduled per hour.
        '   Send a list of delayed tasks to the relevant project PM.
        '************************************************************************************
        '
        '*************************
        'Get delayed tasks(By project PM)
        '*************************
        'Query
        Try
            ' Stage 3 query: overdue unfinished tasks, each paired with every user linked to the
            ' task's project through the project-user relation with the PM link type. The
            ' recipients are therefore project managers rather than assignees. Rows are ordered by
            ' the PM's OBJECT_ID and then the task's, so each PM gets one mail with tasks in id
            ' order.
            oSimpleQuery = oSmSession.ObjectStore.NewSimpleQuery
            oSimpleQuery.RunQueryMode = SmApplic.RunQueryModeEnum.rqNormal

            ' A task with two assigned users yields two rows per PM, so it appears twice in that
            ' PM's mail, once per owner. A project linked to two PMs sends the task to both.
            If oSmSession.Database.DatabaseType = 4 Then
                ' The *= form is an outer join, so tasks without an assigned user are kept and
                ' their CN_RELUSER_ID comes back null. The project-user link may hold the project
                ' on either end, hence the two alternatives, each taking the PM C from the other
                ' end. CN_LINK_TYPE keeps only links of the PM role.
                oSimpleQuery.SelectStatement = "SELECT C.OBJECT_ID, A." & sTaskNameColumn & ", " & _
                    " A.OBJECT_ID AS PMSOBJECTID, A.CLASS_ID AS PMSCLASSID, A.CN_PROGRESS, A.CN_PLAN_END, A.CN_RESULT_END, C.LOGIN, C.USER_EMAIL, " & _
                    " B.CN_RELUSER_ID, D." & CommonModule2.GetRealName(oSmSession, "PRJ_ID") & ", D." & sPrjNameColumn & _
                    " FROM " & oTaskSuperClass.TableName & " A, PMS_TASKUSER B, " & oUserClass.TableName & " C, " & oPrjClass.TableName & " D, " & oLinkClass.TableName & " F " & _
                    " WHERE A.CN_PLAN_END < GETDATE() AND NOT (A.CN_RESULT_END IS NOT NULL AND A.CN_PROGRESS >= 100) AND " & _
                    " A.OBJECT_ID *=B.CN_TASK_ID AND A.CN_PROJECT_ID = D.OBJECT_ID AND  " & _
                    "((D.OBJECT_ID = F.OBJECT_ID1 AND F.CLASS_ID1 = " & oLeafClass.ClassId & " AND C.OBJECT_ID = F.OBJECT_ID2" & _
                    ") OR (D.OBJECT_ID = F.OBJECT_ID2 AND F.CLASS_ID2 = " & oLeafClass.ClassId & " AND C.OBJECT_ID = F.OBJECT_ID1))  AND F.CN_LINK_TYPE = " & oLinkTypes.ItemByUniqueName(CommonModule2.GetUserRole(CommonModule2.UserRole.PM)).Id & _
                    " AND A.CLASS_ID = " & oTaskClass.ClassId & " ORDER BY C.OBJECT_ID, A.OBJECT_ID"
            ElseIf oSmSession.Database.DatabaseType = 2 Then
                ' This branch gets the same outer join from a subquery that joins the task table
                ' to PMS_TASKUSER with LEFT OUTER JOIN and exposes CN_RELUSER_ID as a column of
                ' alias A. The outer query then filters and links it the same way as the other
                ' branch.
                oSimpleQuery.SelectStatement = "SELECT C.OBJECT_ID, A." & sTaskNameColumn & ", " & _
                     " A.OBJECT_ID AS PMSOBJECTID, A.CLASS_ID AS PMSCLASSID, A.CN_PROGRESS, A.CN_PLAN_END, A.CN_RESULT_END, C.LOGIN, C.USER_EMAIL, " & _
                     " A.CN_RELUSER_ID, D." & CommonModule2.GetRealName(oSmSession, "PRJ_ID") & ", D." & sPrjNameColumn & _
                     " FROM " & oUserClass.TableName & " C, " & oPrjClass.TableName & " D, " & oLinkClass.TableName & " F , " & _
                     "(select A.CLASS_ID, A.OBJECT_ID, A.CN_PROJECT_ID, A." & sTaskNameColumn & ", A.CN_PROGRESS, A.CN_PLAN_END, A.CN_RESULT_END, B.CN_RELUSER_ID FROM " & oTaskSuperClass.TableName & " A LEFT OUTER JOIN PMS_TASKUSER B on A.OBJECT_ID =B.CN_TASK_ID ) A " & _
                     " WHERE A.CN_PLAN_END < SYSDATE AND NOT (A.CN_RESULT_END IS NOT NULL AND A.CN_PROGRESS >= 100) AND " & _
                     " A.CN_PROJECT_ID = D.OBJECT_ID AND  ((D.OBJECT_ID = F.OBJECT_ID1 AND F.CLASS_ID1 = " & oLeafClass.ClassId & " AND C.OBJECT_ID = F.OBJECT_ID2" & _
                     ") OR (D.OBJECT_ID = F.OBJECT_ID2 AND F.CLASS_ID2 = " & oLeafClass.ClassId & " AND C.OBJECT_ID = F.OBJECT_ID1))  AND F.CN_LINK_TYPE = " & oLinkTypes.ItemByUniqueName(CommonModule2.GetUserRole(CommonModule2.UserRole.PM)).Id & _
                     " AND A.CLASS_ID = " & oTaskClass.ClassId & " ORDER BY C.OBJECT_ID, A.OBJECT_ID"
            End If

            'Run
            oSimpleQuery.Run()
        Catch ex As Exception
            ' A stage 3 query failure ends the job without sending any PM mail.
            System.Diagnostics.EventLog.WriteEntry("Mail Notification", sErrTask & ex.Message)
            Try
                oSmarTeam.Terminate()
            Catch
                'Ignore Error
            End Try
            Return
        End Try

        ' Stage 3 send loop groups on the PM's OBJECT_ID, and for each row it also looks up the
        ' task's owner for display.
        Try
            '*************************
            'Send Mail
            '*************************
            lPreno = 0
            For i = 0 To oSimpleQuery.QueryResult.RecordCount - 1
                ' One object retrieval per row, using the Users class id and the row's
                ' CN_RELUSER_ID converted with Val and CInt; the returned object supplies the
                ' owner's LOGIN and FIRST_NAME.
                oOwner = oSmSession.ObjectStore.RetrieveObject(oUserClass.ClassId, CInt(Val(oSimpleQuery.QueryResult.Value("CN_RELUSER_ID", i))))
                ' Nothing is treated as "no owner", and the mail then shows the translated
                ' no-assigned-user text in the owner line.
                If oOwner Is Nothing Then
                    sUser = sNoUser
                Else
                    ' The owner appears as LOGIN, a dash and FIRST_NAME; for example, login abc
                    ' with first name Xyz becomes "abc - Xyz".
                    sUser = oOwner.Data.ValueAsString("LOGIN") & " - " & oOwner.Data.ValueAsString("FIRST_NAME")
                End If
                ' sUser is built before the grouping test because both the append branch and the
                ' new-body branch print it.
                If lPreno = oSimpleQuery.QueryResult.Value("OBJECT_ID", i) Then
                    sBody = sBody & vbCrLf & vbCrLf & sTaskInfoHeading & vbCrLf & sProjectNoLabel & oSimpleQuery.QueryResult.ValueAsString(CommonModule2.GetRealName(oSmSession, "PRJ_ID"), i) & _
                             vbCrLf & sProjectNameLabel & oSimpleQuery.QueryResult.ValueAsString(sPrjNameColumn, i) & _
                             vbCrLf & sTaskNameLabel & oSimpleQuery.QueryResult.ValueAsString(sTaskNameColumn, i) & _
                             vbCrLf & sOwnerLabel & sUser & _
                             vbCrLf & sProgressLabel & oSimpleQuery.QueryResult.ValueAsString("CN_PROGRESS", i) & _
                             vbCrLf & sTargetFinishLabel & oSimpleQuery.QueryResult.ValueAsString("CN_PLAN_END", i) & _
                             vbCrLf & "URL : http://" & sServer & "/WebEditor/Views/Object/?CID=" & oSimpleQuery.QueryResult.ValueAsString("PMSCLASSID", i) & "&&OID=" & oSimpleQuery.QueryResult.ValueAsString("PMSOBJECTID", i) & "&MODE=so"
                Else
                    ' As in the earlier loops, nothing is sent on the first row; later, a change
                    ' of PM id sends the previous PM's mail.
                    If lPreno > 0 Then
                        modSendMail.sendMail(oSmSession, oSmSession.UserMetaInfo.User.Data.ValueAsString("USER_EMAIL"), sPreEmail, sDelayedSubject, sBody)
                    End If
                    lPreno = oSimpleQuery.QueryResult.Value("OBJECT_ID", i)
                    sPreEmail = oSimpleQuery.QueryResult.ValueAsString("USER_EMAIL", i)
                    ' PM bodies use the check-owner-and-task request instead of the update
                    ' request, and each block lists the owner before progress and target finish.
                    sBody = sDelayedIntro & vbCrLf & sCheckRequest & vbCrLf & vbCrLf & sTaskInfoHeading & vbCrLf & sProjectNoLabel & oSimpleQuery.QueryResult.ValueAsString(CommonModule2.GetRealName(oSmSession, "PRJ_ID"), i) & _
                               vbCrLf & sProjectNameLabel & oSimpleQuery.QueryResult.ValueAsString(sPrjNameColumn, i) & _
                               vbCrLf & sTaskNameLabel & oSimpleQuery.QueryResult.ValueAsString(sTaskNameColumn, i) & _
                               vbCrLf & sOwnerLabel & sUser & _
                               vbCrLf & sProgressLabel & oSimpleQuery.QueryResult.ValueAsString("CN_PROGRESS", i) & _
                               vbCrLf & sTargetFinishLabel & oSimpleQuery.QueryResult.ValueAsString("CN_PLAN_END", i) & _
                               vbCrLf & "URL : http://" & sServer & "/WebEditor/Views/Object/?CID=" & oSimpleQuery.QueryResult.ValueAsString("PMSCLASSID", i) & "&&OID=" & oSimpleQuery.QueryResult.ValueAsString("PMSOBJECTID", i) & "&MODE=so"
                End If
            Next

            ' Sends the last PM's mail.
            If lPreno > 0 Then
                modSendMail.sendMail(oSmSession, oSmSession.UserMetaInfo.User.Data.ValueAsString("USER_EMAIL"), sPreEmail, sDelayedSubject, sBody)
            End If
        Catch ex As Exception
            ' A send failure here is logged and the job ends without the closing success entry.
            System.Diagnostics.EventLog.WriteEntry("Mail Notification", sErrSend & ex.Message)
            Try
                oSmarTeam.Terminate()
            Catch
                'Ignore Error
            End Try
            Return
        End Try

        ' Normal end: the engine is terminated and a success entry with the time is logged. Any
        ' error in these two steps is ignored, because every sendMail call has already returned by
        ' this point.
        Try
            'End
            oSmarTeam.Terminate()

            System.Diagnostics.EventLog.WriteEntry("Mail Notification", "End successfully" & DateTime.Now)
        Catch
            'END
        End Try

    End Sub
End Module
