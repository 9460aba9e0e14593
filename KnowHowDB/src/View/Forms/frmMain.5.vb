' Decides whether a command of the main form's menus and toolbars is enabled for the currently
' active record. GetEnableDisableForMenue first fills a fresh modEnableAndExecuteItem through
' GetActiveRecordForEnableAndExecute, then maps the numeric command ID to two rule results. One
' comes from CheckAuthDependsOnRecordType, tied to the record type; the other comes from
' CheckAuthDependsRecordClosed, tied to the record's closed state and multi-selection. For some
' commands the form field m_bActiveRecordIsLocked also vetoes the command. The answer is True only
' when all three flags hold, and unknown IDs or any exception give False.
Imports ch.daltador.utils
Imports ch.daltador.utils.Log.Error

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports XtremeCommandBars
Imports XtremeDockingPane
Imports XtremeSuiteControls
Imports KnowHowDB.View.[Interface]
Imports KnowHowDB.Data

#Region " Importe für TXTextControl.Windows.Forms.ControlSpell "

Imports TXTextControl.Windows.Forms.ControlSpell

#End Region

Namespace View.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements I_frmMain_MenueClicks
    Implements I_frmMain_MenueVisibility
    Implements I_frmMain

#Region " Queries "

#Region " Security "

    ''' <summary>
    ''' Combines three flags with a logical AND. For example, with ID 1103, an allowed record type,
    ''' a passing closed check and m_bActiveRecordIsLocked = True, the lock flag becomes False and
    ''' the command is disabled.
    ''' </summary>
    Public Function GetEnableDisableForMenue(ByVal iMenueID As Integer, ByVal bMainMenue As Boolean) As Boolean Implements I_frmMain.GetEnableDisableForMenue
        Dim bCreateRule As Boolean
        Dim bMoveRule As Boolean
        Dim bExecute As Boolean
        Dim bRecordOnForeignComunity As Boolean
        Dim objActiveRecord As modEnableAndExecuteItem

        Try
            ' Both rule flags start False, so an ID that matches no Case below returns False. The
            ' lock flag starts True, so it only blocks in the branches that explicitly test
            ' m_bActiveRecordIsLocked.
            bCreateRule = False
            bMoveRule = False
            bExecute = False
            bRecordOnForeignComunity = True
            ' A new item is built on every call, so no state from an earlier menu query leaks into
            ' this one.
            objActiveRecord = New modEnableAndExecuteItem

            ' Must run before the Select. Its RecordType, RecordID, MoreThanOneSelected and
            ' SelectedPane values drive every branch below.
            GetActiveRecordForEnableAndExecute(objActiveRecord)

            ' Branches differ only in whether the record type is consulted, which boolean
            ' arguments go to CheckAuthDependsRecordClosed, and whether a locked record vetoes the
            ' command. The meaning of those arguments is defined in CheckAuthDependsRecordClosed.
            Select Case iMenueID

                    'DocumentView: Absender Buttons
                Case 1101
                    ' Sender buttons 1101, 1102 and 1112 share the type rule and the same
                    ' closed-state arguments. 1114 differs only in the third argument.
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, True, False, objActiveRecord.MoreThanOneSelected, True)
                Case 1102
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, True, False, objActiveRecord.MoreThanOneSelected, True)
                Case 1112
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, True, False, objActiveRecord.MoreThanOneSelected, True)
                Case 1114
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, True, True, objActiveRecord.MoreThanOneSelected, True)

                    'DocumentView: Bearbeitungszustand Buttons
                Case 1103
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                    ' The lock veto applies here and in the other branches that test
                    ' m_bActiveRecordIsLocked. It overrides both rule results.
                    If m_bActiveRecordIsLocked = True Then
                        bRecordOnForeignComunity = False
                    End If
                Case 1104
                    ' 1104 and 1113 pass the same first three flags. They differ in the last
                    ' argument, and both keep the lock veto.
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, True, True, objActiveRecord.MoreThanOneSelected, True)
                    If m_bActiveRecordIsLocked = True Then
                        bRecordOnForeignComunity = False
                    End If
                Case 1113
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, True, True, objActiveRecord.MoreThanOneSelected, False)
                    If m_bActiveRecordIsLocked = True Then
                        bRecordOnForeignComunity = False
                    End If

                Case 1105
                    ' From 1105 to 1107, and for 1111, the record type is not consulted and only
                    ' the closed-state check decides. 1105 alone passes True as the last argument.
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, True)
                Case 1111
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                Case 1106
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                Case 1107
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)

                    'DocumentView: Frei Buttons
                Case 1115
                    ' The free buttons 1115 to 1118 depend only on the closed state, with all
                    ' flags False.
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                Case 1116
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                Case 1117
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                Case 1118
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)

                Case 1108
                    ' 1108 uses the same checks and arguments as the sender buttons 1101 and 1102.
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, True, False, objActiveRecord.MoreThanOneSelected, True)
                Case 1109
                    ' 1109 and 1110 do not depend on the record, so they are enabled whenever
                    ' reading the active record did not throw.
                    bCreateRule = True
                    bMoveRule = True
                Case 1110
                    bCreateRule = True
                    bMoveRule = True

                Case 1201, 1202, 1208, 1209, 1210, 1211, 1212, 1213, 1215, 1216, 1217, 1219
                    'DocumentView: Bearbeitungszustand, freigegeben, geprüft Buttons
                    bCreateRule = True
                    ' These state buttons use the closed check with all flags False, followed by
                    ' the lock veto.
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                    If m_bActiveRecordIsLocked = True Then
                        bRecordOnForeignComunity = False
                    End If

                Case 1205, 1206, 1207
                    'DocumentView: Layout
                    Select Case objActiveRecord.SelectedPane
                        Case DocumentViewTab.Textmodules
                            bCreateRule = True
                            bMoveRule = True
                            bRecordOnForeignComunity = True
                            'BUG ID 3753
                        Case DocumentViewTab.Sourcecode
                            bCreateRule = True
                            bMoveRule = True
                            bRecordOnForeignComunity = True
                        Case Else
                            bCreateRule = True
                            ' Any other tab falls back to the closed-state check and the lock
                            ' veto, like the state buttons.
                            bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                            If m_bActiveRecordIsLocked = True Then
                                bRecordOnForeignComunity = False
                            End If
                    End Select

                Case 1203, 1204
                    ' 1203 and 1204 are enabled regardless of record state.
                    bCreateRule = True
                    bMoveRule = True

                    'DocumentView: Task Panel Buttons
                Case 1218, 1222, 1223, 1224, 1225
                    ' Task panel buttons check only the closed state. A locked record does not
                    ' disable them.
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                Case 1226
                    ' 1226 combines the type rule, the closed check with the second flag set, and
                    ' the lock veto. 1228 makes the same two checks but ignores the lock.
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, True, False, objActiveRecord.MoreThanOneSelected, False)
                    If m_bActiveRecordIsLocked = True Then
                        bRecordOnForeignComunity = False
                    End If
                Case 1228
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, True, False, objActiveRecord.MoreThanOneSelected, False)

                    'DocumentView: Related Docs
                Case 1231
                    ' The related-document commands 1229 to 1231 are always enabled.
                    bCreateRule = True
                    bMoveRule = True
                Case 1229
                    bCreateRule = True
                    bMoveRule = True
                Case 1230
                    bCreateRule = True
                    bMoveRule = True

                    'Dokument erfassen
                Case 1233
                    ' For capturing a document, only the record type matters and the closed state
                    ' is ignored.
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = True

                Case 1234
                    ' 1234 is always enabled.
                    bCreateRule = True
                    bMoveRule = True

                Case 1236
                    bCreateRule = True
                    ' 1236 and 1238 add the lock veto to the closed check, while 1237 and 1239 use
                    ' the closed check alone.
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                    If m_bActiveRecordIsLocked = True Then
                        bRecordOnForeignComunity = False
                    End If
                Case 1237, 1239
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                Case 1238
                    bCreateRule = True
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                    If m_bActiveRecordIsLocked = True Then
                        bRecordOnForeignComunity = False
                    End If

                Case 1314, 1315, 1316, 1330, 1333
                    'Postdossier , TaskPane, Suche, Analyse, Extras
                    bCreateRule = True
                    ' These commands check only the closed state, and a lock does not block them.
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)

                Case 1301, 1302, 1303, 1304, 1305, 1306, 1307, 1308, 1309, 1310, 1311, 1311, 1312, 1334, 1313
                    'Mail: neue Mail, antworten, weiterleiten, zurückstellen, weiss, aufgabe
                    bCreateRule = True
                    ' Mail commands are always enabled, whatever record is active.
                    bMoveRule = True

                Case 1335, 1336
                    ' 1335 and 1336 depend only on the record type.
                    bCreateRule = CheckAuthDependsOnRecordType(objActiveRecord.RecordType, iMenueID)
                    bMoveRule = True

                Case 1401, 1409, 1408, 1411, 1412, 1413, 1414, 1407, 1402, 1403, 1404, 1405, 1406, 1415
                    'Neuer Eintrag
                    bCreateRule = True
                    ' New-entry commands use the closed check and the lock veto.
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                    If m_bActiveRecordIsLocked = True Then
                        bRecordOnForeignComunity = False
                    End If

                Case 1501, 1512, 1511, 1510, 1502, 1503, 1504, 1505, 1506, 1507, 1514, 1508, 1509, 1513, 1515, 3, 5, 4
                    'Zusammenfassung, Vollabzuege, Blattweise, Details, Rechtsauskunft, Newsletter, News, Fallstudie, Praxisloesungen, Beschwerdemanagement,Sachverhalt
                    bCreateRule = True
                    ' The low IDs 3, 4 and 5 are handled exactly like the 15xx commands in this
                    ' list, with the closed check and the lock veto.
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                    If m_bActiveRecordIsLocked = True Then
                        bRecordOnForeignComunity = False
                    End If

                    'Termine
                Case 1602, 1603, 1604, 1622, 1623, 1606, 1609, 1610, 1612, 1614, 1620, 1616, 1617, 1618, 1619
                    ' Appointment commands are always enabled.
                    bCreateRule = True
                    bMoveRule = True


                    'Meine Dateien
                Case 2002, 2003, 2004, 2005, 2006, 2008, 2009, 2010, 2011, 2012
                    'Meine Dateien: Datumsliste, Ordnungsliste, Papierkorb, Neu
                    bCreateRule = True
                    ' My-files commands use the closed check and the lock veto.
                    bMoveRule = CheckAuthDependsRecordClosed(objActiveRecord.RecordID, False, False, objActiveRecord.MoreThanOneSelected, False)
                    If m_bActiveRecordIsLocked = True Then
                        bRecordOnForeignComunity = False
                    End If


                Case 1702, 1703, 1704, 1705
                    'Zeiterfassung
                    bCreateRule = True
                    bMoveRule = True

                    'Adressen und Kontakte
                Case 1801, 1802, 1803, 1804, 1805
                    ' Address and contact commands are always enabled.
                    bCreateRule = True
                    bMoveRule = True

                Case 1810 'Ansicht gesperrte entgültig löschen
                    ' 1810 and settings 1900 are always enabled.
                    bCreateRule = True
                    bMoveRule = True

                Case 1900 'Einstellungen
                    bCreateRule = True
                    bMoveRule = True

            End Select

            ' And is used rather than AndAlso, but every operand is an already computed Boolean,
            ' so the result is the same. A False from any flag disables the command.
            If bCreateRule = True And bMoveRule = True And bRecordOnForeignComunity = True Then
                Return True
            Else
                Return False
            End If


        Catch ex As Exception
            ' The failure is logged with the form's name, and the function then returns False. A
            ' failing query therefore disables the command instead of raising an error while menus
            ' are being built.
            clsLogError.ErrorOccured(Me.Name, "GetAuthorizationForRecord", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region


#End Region

End Class

End Namespace
