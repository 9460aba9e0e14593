' Imports rows from another KnowHowDB database into this one. Each source row whose KnowHowID was
' picked in the import lists is checked and rebuilt here. Its category columns become a chain of
' up to four nested categories under the target category. Its rich text is reformatted through a
' hidden TX Text Control and saved with GetTextControlText. The item is then written with
' MakeNewEntry, the target category's authorizations are repeated on it, and its links are copied
' with AddLink. The source layout is set by sImportVersion ("V2", "V33" or "V36"). Dictionaries
' kept for the length of one call map old category names and old KnowHowIDs to the new guids, so
' repeats and forward links resolve to the same record.
Imports incite = ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports Microsoft.SqlServer
Imports Microsoft.SqlServer.Management.Smo
Imports KnowHowDB.clsConstants
Imports KnowHowDB.DB.Import.Common
Imports KnowHowDB.Model.DB

Namespace DB.Common

    Partial Public MustInherit Class clsDBBaseImpl
        Implements IDBData
        Implements IDBSystem

        ''' <summary>
        ''' Reused for the Divers of every imported row. Each row's Load replaces its content, the
        ''' standard paragraph styles are added to it, and it is saved again by GetTextControlText.
        ''' </summary>
        Private m_DummyTextControl As TXTextControl.TextControl
        ''' <summary>
        ''' Holds the document loaded from DBInformation.TS_System_StandardStyle. Its
        ''' ParagraphStyles are the source copied into m_DummyTextControl for each row.
        ''' </summary>
        Private m_DummyTextControlInlineStyles As TXTextControl.TextControl

#Region "Public Functions"

        ''' <summary>
        ''' Returns True when the reader is used up, when no record reader was obtained, or when the
        ''' user aborts through frmProgress. Returns False when the free-licence limit stops the
        ''' import or when any exception is caught. The ID lists decide which source rows are taken,
        ''' and bKnowHowIDIsGuid decides which of the two lists and which link reader is used.
        ''' </summary>
        Public Function ImportFromKnowHowDB(ByRef IDBDataImport As KnowHowDB.DB.Import.Common.IDBDataImport, ByVal bKnowHowIDIsGuid As Boolean, ByVal bWithCategories As Boolean, ByVal guidImportInCategory As System.Guid, ByRef frmProgress As KnowHowDB.View.Forms.frmProgress, ByRef ImportIDListGuid As System.Collections.Generic.List(Of System.Guid), ByRef ImportIDListInteger As System.Collections.Generic.List(Of Integer), ByVal sImportVersion As String) As Boolean Implements IDBData.ImportFromKnowHowDB
            ' Both readers are declared outside the Try so the Catch block can close whichever of
            ' them is still open.
            Dim reader As System.Data.Common.DbDataReader = Nothing
            Dim readerLinks As System.Data.Common.DbDataReader = Nothing
            Try
                ' The hidden controls are made on first use, on the calling (UI) thread.
                If m_DummyTextControl Is Nothing Then m_DummyTextControl = New TXTextControl.TextControl : m_DummyTextControl.CreateControl()
                If m_DummyTextControlInlineStyles Is Nothing Then m_DummyTextControlInlineStyles = New TXTextControl.TextControl : m_DummyTextControlInlineStyles.CreateControl()
                ' There is one cache per category level. Level 1 is keyed by name; levels 2 to 4
                ' by parent and name, so a name met again under the same parent reuses the
                ' category made for it, and under another parent gets its own.
                Dim ValueFieldKnowHow1 As New Dictionary(Of String, Guid)
                Dim ValueFieldKnowHow2 As New Dictionary(Of String, Guid)
                Dim ValueFieldKnowHow3 As New Dictionary(Of String, Guid)
                Dim ValueFieldKnowHow4 As New Dictionary(Of String, Guid)

                ' Counts only the rows actually imported, not every row read. It is the value
                ' passed to the progress bar.
                Dim records As Integer = 0
                ' The link fields are declared once for the whole import. In V2 and V33
                ' strLinkDescription is never assigned, so it stays "" for every link.
                Dim strLinkName As String = ""
                Dim strLinkPath As String = ""
                Dim strLinkDescription As String = ""
                ' These hold the source column names for category levels 1 to 4, chosen by
                ' sImportVersion below. V2 has only two levels, so its last two stay empty and are
                ' never read.
                Dim sFieldName1 As String = ""
                Dim sFieldName2 As String = ""
                Dim sFieldName3 As String = ""
                Dim sFieldName4 As String = ""

                ' Maps an integer KnowHowID from a V33 source to its new RecordID. It is filled
                ' both when a record is imported and when a link points at a record not met yet,
                ' so both sides get the same guid.
                Dim ChangeTableKnowHowID As New Dictionary(Of Integer, Guid)
                ' Maps an old guid KnowHowID to its new RecordID. It is used only for V36, so
                ' that records and the links pointing at them end up with the same guid.
                Dim ChangeTableKnowHowIDGuid As New Dictionary(Of Guid, Guid)

                ' Set per record from the link reader call. It decides whether that record's links
                ' are read.
                Dim bLinksExists As Boolean = False
                Select Case sImportVersion
                    Case "V2"
                        sFieldName1 = "Category"
                        sFieldName2 = "SubCategory"
                        sFieldName3 = ""
                        sFieldName4 = ""
                    Case "V33", "V36"
                        sFieldName1 = "Category1"
                        sFieldName2 = "Category2"
                        sFieldName3 = "Category3"
                        sFieldName4 = "Category4"
                End Select
                ' GetAuthorization fills this list with the authorizations of the target category.
                ' Each category and item created below gets one AddAuthorization per entry,
                ' pointed at the new record.
                Dim AuthorizationForCurrentGroup As List(Of modAuthorization) = New List(Of modAuthorization)
                If GetAuthorization(guidImportInCategory, AuthorizationForCurrentGroup) Then

                End If
                ' If no record reader is obtained, nothing is imported and the method still
                ' returns True.
                If IDBDataImport.GetDataReaderRecords(reader) = True Then
                    Do While reader.Read
                        Dim newKnowHowItem As New modKnowHowItem
                        Dim newGuid As New Guid
                        Dim newCategoryGuid As New Guid
                        Dim strCategory As String = ""
                        ' The free-licence check runs before each row. Once
                        ' GetAmountRecordsForLicense reports more than 30, the import stops and
                        ' returns False, and the rows already written stay in the database.
                        If clsMain.LType = clsMain.LicenseType.Free And Not clsMain.VType = clsMain.VersionType.Premium Then
                            If GetAmountRecordsForLicense() > 30 Then
                                MsgBox(m_ILanguages.GetLanguageText("clsDBBaseImpl", 6), MsgBoxStyle.Information, "KnowHowDB")
                                Return False    'Import abbrechen
                            End If
                        End If

                        ' Each row starts at the import target. Without categories, or when every
                        ' category column is empty, the item lands directly in
                        ' guidImportInCategory.
                        newCategoryGuid = guidImportInCategory
                        ' Rows with a null KnowHowID are skipped entirely. They are not counted
                        ' and get no progress update, but the abort check below still runs for
                        ' them.
                        If Not reader("KnowHowID") Is DBNull.Value Then
                            Dim Exists As Boolean = False
                            ' Only rows whose KnowHowID is in the chosen list are imported. The
                            ' guid list is used for guid IDs and the integer list for integer IDs.
                            If bKnowHowIDIsGuid Then
                                Exists = ImportIDListGuid.Contains(reader("KnowHowID"))
                            Else
                                Exists = ImportIDListInteger.Contains(reader("KnowHowID"))
                            End If

                            If Exists Then

                                ' Lets pending window messages be handled between rows, so the
                                ' progress form can repaint and react while the import runs.
                                Application.DoEvents()
                                ' The category chain is walked from level 1 downwards. After each
                                ' level, newCategoryGuid holds the category the next level, and
                                ' finally the item, is placed in.
                                If bWithCategories Then
                                    If Not reader(sFieldName1) Is DBNull.Value Then

                                        ' A null or empty level-1 name creates no category. Level
                                        ' 2 is then keyed and created directly under
                                        ' guidImportInCategory.
                                        strCategory = reader(sFieldName1)
                                        If Not strCategory = "" Then
                                            ' Example: the first row with Category1 "A" creates
                                            ' guid G1 and caches "A"→G1. Every later row with "A"
                                            ' reuses G1 without calling MakeNewEntry again.
                                            If ValueFieldKnowHow1.ContainsKey(strCategory) Then
                                                newCategoryGuid = ValueFieldKnowHow1(strCategory)
                                            Else
                                                Dim newValueGuid As Guid = Guid.NewGuid
                                                ' New categories are written as "c" entries under
                                                ' the import target. The guid is generated before
                                                ' the call, so it can be cached and used as the
                                                ' parent for level 2 once the write succeeds.
                                                If MakeNewEntry(newValueGuid, guidImportInCategory, "c", strCategory, "", "", "", "", Nothing) Then
                                                    newCategoryGuid = newValueGuid
                                                    ValueFieldKnowHow1.Add(strCategory, newValueGuid)
                                                    ' The same authorization objects are reused for
                                                    ' every new record. RecordID and AuthorizationID are
                                                    ' overwritten before each AddAuthorization, and a
                                                    ' failed add is ignored.
                                                    If Not AuthorizationForCurrentGroup Is Nothing Then
                                                        If AuthorizationForCurrentGroup.Count > 0 Then
                                                            For Each Auth As modAuthorization In AuthorizationForCurrentGroup
                                                                Auth.RecordID = newValueGuid
                                                                Auth.AuthorizationID = Guid.NewGuid()
                                                                If Not AddAuthorization(Auth) Then

                                                                End If
                                                            Next
                                                        End If
                                                    End If
                                                Else
                                                    ' If the category cannot be written, the row falls
                                                    ' back to the import target. Nothing is cached, so
                                                    ' the next row with the same name tries again.
                                                    newCategoryGuid = guidImportInCategory
                                                End If
                                            End If

                                        End If
                                    End If
                                    ' Level 2 runs even when level 1 was empty. In that case its
                                    ' parent is still the import target.
                                    If Not reader(sFieldName2) Is DBNull.Value Then
                                        strCategory = reader(sFieldName2)
                                        If Not strCategory = "" Then
                                            ' Example: "B" under G1 gets the key G1.ToString &
                                            ' "B". "B" under another parent G3 gets the different
                                            ' key G3.ToString & "B", so it becomes a separate
                                            ' category.
                                            Dim sKey As String = newCategoryGuid.ToString & strCategory
                                            If ValueFieldKnowHow2.ContainsKey(sKey) Then
                                                newCategoryGuid = ValueFieldKnowHow2(sKey)
                                            Else
                                                Dim newValueGuid As Guid = Guid.NewGuid

                                                ' The new category is created under whatever
                                                ' newCategoryGuid holds now: the level-1 category,
                                                ' or the import target if level 1 was empty or
                                                ' failed.
                                                If MakeNewEntry(newValueGuid, newCategoryGuid, "c", strCategory, "", "", "", "", Nothing) Then
                                                    newCategoryGuid = newValueGuid
                                                    ValueFieldKnowHow2.Add(sKey, newValueGuid)
                                                    If Not AuthorizationForCurrentGroup Is Nothing Then
                                                        If AuthorizationForCurrentGroup.Count > 0 Then
                                                            For Each Auth As modAuthorization In AuthorizationForCurrentGroup
                                                                Auth.RecordID = newValueGuid
                                                                Auth.AuthorizationID = Guid.NewGuid()
                                                                If Not AddAuthorization(Auth) Then

                                                                End If
                                                            Next
                                                        End If
                                                    End If
                                                Else
                                                    ' A failed write at level 2 resets the chain to the
                                                    ' import target, dropping any level-1 category found
                                                    ' for this row. Levels 3 and 4 are then keyed under
                                                    ' the target.
                                                    newCategoryGuid = guidImportInCategory
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' Only the V33 and V36 layouts have third and fourth category
                                    ' columns.
                                    If Not sImportVersion = "V2" Then
                                        If Not reader(sFieldName3) Is DBNull.Value Then
                                            strCategory = CType(reader(sFieldName3), String)
                                            If Not strCategory = "" Then
                                                ' The key is built from the current parent in the
                                                ' same way as level 2, so equal names at level 3 are
                                                ' shared only under the same level-2 parent.
                                                Dim sKey As String = newCategoryGuid.ToString & strCategory
                                                If ValueFieldKnowHow3.ContainsKey(sKey) Then
                                                    newCategoryGuid = ValueFieldKnowHow3(sKey)
                                                Else
                                                    Dim newValueGuid As Guid = Guid.NewGuid
                                                    If MakeNewEntry(newValueGuid, newCategoryGuid, "c", strCategory, "", "", "", "", Nothing) Then
                                                        newCategoryGuid = newValueGuid
                                                        ValueFieldKnowHow3.Add(sKey, newValueGuid)
                                                        If Not AuthorizationForCurrentGroup Is Nothing Then
                                                            If AuthorizationForCurrentGroup.Count > 0 Then
                                                                For Each Auth As modAuthorization In AuthorizationForCurrentGroup
                                                                    Auth.RecordID = newValueGuid
                                                                    Auth.AuthorizationID = Guid.NewGuid()
                                                                    If Not AddAuthorization(Auth) Then

                                                                    End If
                                                                Next
                                                            End If
                                                        End If
                                                    Else
                                                        ' A failed write here also resets to the import
                                                        ' target, not to the parent found at the level
                                                        ' above.
                                                        newCategoryGuid = guidImportInCategory
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' Level 4 goes one step deeper under the level-3 result,
                                        ' with the same caching, fallback and authorization rules.
                                        If Not reader(sFieldName4) Is DBNull.Value Then
                                            strCategory = CType(reader(sFieldName4), String)
                                            If Not strCategory = "" Then
                                                Dim sKey As String = newCategoryGuid.ToString & strCategory
                                                If ValueFieldKnowHow4.ContainsKey(sKey) Then
                                                    newCategoryGuid = ValueFieldKnowHow4(sKey)
                                                Else
                                                    Dim newValueGuid As Guid = Guid.NewGuid

                                                    If MakeNewEntry(newValueGuid, newCategoryGuid, "c", strCategory, "", "", "", "", Nothing) Then
                                                        newCategoryGuid = newValueGuid
                                                        ValueFieldKnowHow4.Add(sKey, newValueGuid)

                                                        If Not AuthorizationForCurrentGroup Is Nothing Then
                                                            If AuthorizationForCurrentGroup.Count > 0 Then
                                                                For Each Auth As modAuthorization In AuthorizationForCurrentGroup
                                                                    Auth.RecordID = newValueGuid
                                                                    Auth.AuthorizationID = Guid.NewGuid()
                                                                    If Not AddAuthorization(Auth) Then

                                                                    End If
                                                                Next
                                                            End If
                                                        End If
                                                    Else
                                                        newCategoryGuid = guidImportInCategory
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                End If

                                ' V2 always gets a fresh RecordID. SpecialText is read only
                                ' for V33 and V36.
                                Select Case sImportVersion
                                    Case "V2"
                                        newKnowHowItem.RecordID = Guid.NewGuid()
                                    Case "V33"
                                        ' The KnowHowID may already be in the table because an
                                        ' earlier link reserved a guid for it. The record then
                                        ' takes that reserved guid, so the earlier link resolves
                                        ' to it.
                                        If ChangeTableKnowHowID.ContainsKey(reader("KnowHowID")) Then
                                            newKnowHowItem.RecordID = ChangeTableKnowHowID.Item(reader("KnowHowID"))
                                            If Not reader("SpecialText") Is DBNull.Value Then
                                                newKnowHowItem.SpecialText = reader("SpecialText")
                                            End If
                                        Else
                                            newGuid = Guid.NewGuid
                                            ' The first sighting of a V33 id fixes its guid for
                                            ' the rest of the import, for this record and for
                                            ' every link pointing at it.
                                            ChangeTableKnowHowID.Add(reader("KnowHowID"), newGuid)
                                            newKnowHowItem.RecordID = newGuid
                                            If Not reader("SpecialText") Is DBNull.Value Then
                                                newKnowHowItem.SpecialText = reader("SpecialText")
                                            End If
                                        End If
                                    Case "V36"
                                        ' V36 sources store the KnowHowID as a guid. It is mapped
                                        ' to a fresh guid rather than reused, and the old-to-new
                                        ' pair is kept for links.
                                        Dim oldKnowHowID As Guid = reader("KnowHowID")
                                        If ChangeTableKnowHowIDGuid.ContainsKey(oldKnowHowID) Then
                                            newKnowHowItem.RecordID = ChangeTableKnowHowIDGuid.Item(oldKnowHowID)
                                        Else
                                            newGuid = Guid.NewGuid
                                            ChangeTableKnowHowIDGuid.Add(oldKnowHowID, newGuid)
                                            newKnowHowItem.RecordID = newGuid
                                        End If
                                        If Not reader("SpecialText") Is DBNull.Value Then
                                            newKnowHowItem.SpecialText = reader("SpecialText")
                                        End If
                                End Select
                                ' Fields that are null in the source are simply not assigned and
                                ' keep the defaults of a new modKnowHowItem.
                                If Not reader("Title") Is DBNull.Value Then
                                    newKnowHowItem.Title = reader("Title")
                                End If
                                If Not reader("DiversJustText") Is DBNull.Value Then
                                    newKnowHowItem.DiversJustText = reader("DiversJustText")
                                End If
                                ' Only a non-null Divers is reformatted. Otherwise
                                ' newKnowHowItem.Divers is left unset and passed to MakeNewEntry
                                ' as it is.
                                If Not reader("Divers") Is DBNull.Value Then
                                    clsMain.SetStandardTextControlOptionsForImportExport(m_DummyTextControl)
                                    ' The source RTF replaces the current content of the reused
                                    ' control. The page size is then set on it, and
                                    ' GetTextControlText copies that size into its save settings.
                                    m_DummyTextControl.Load(CStr(reader("Divers")), TXTextControl.StringStreamType.RichTextFormat)
                                    m_DummyTextControl.PageSize = New Size(827, 1169)
                                    clsMain.SetStandardTextControlOptionsForImportExport(m_DummyTextControlInlineStyles)
                                    ' The standard style document is reloaded for each row, so the
                                    ' styles copied below come from the same source every time.
                                    m_DummyTextControlInlineStyles.Load(DBInformation.TS_System_StandardStyle, TXTextControl.StringStreamType.RichTextFormat)
                                    ' Each paragraph style is rebuilt property by property under
                                    ' the same name: character formatting, list formatting and
                                    ' paragraph formatting. It is then added to the control that
                                    ' holds the imported text.
                                    For Each NewPS As TXTextControl.ParagraphStyle In m_DummyTextControlInlineStyles.ParagraphStyles
                                        Dim NewParagraphStyle As New TXTextControl.ParagraphStyle(NewPS.Name)
                                        NewParagraphStyle.Italic = NewPS.Italic
                                        NewParagraphStyle.Baseline = NewPS.Baseline
                                        NewParagraphStyle.Bold = NewPS.Bold
                                        NewParagraphStyle.FontName = NewPS.FontName
                                        NewParagraphStyle.FontSize = NewPS.FontSize
                                        NewParagraphStyle.ForeColor = NewPS.ForeColor
                                        NewParagraphStyle.Strikeout = NewPS.Strikeout
                                        NewParagraphStyle.TextBackColor = NewPS.TextBackColor
                                        NewParagraphStyle.Underline = NewPS.Underline
                                        NewParagraphStyle.FollowingStyle = NewPS.FollowingStyle
                                        NewParagraphStyle.ListFormat.BulletCharacter = NewPS.ListFormat.BulletCharacter
                                        NewParagraphStyle.ListFormat.BulletSize = NewPS.ListFormat.BulletSize
                                        NewParagraphStyle.ListFormat.CharAfterNumber = NewPS.ListFormat.CharAfterNumber
                                        NewParagraphStyle.ListFormat.CharBeforeNumber = NewPS.ListFormat.CharBeforeNumber
                                        NewParagraphStyle.ListFormat.FirstNumber = NewPS.ListFormat.FirstNumber
                                        NewParagraphStyle.ListFormat.FormatCharacter = NewPS.ListFormat.FormatCharacter
                                        NewParagraphStyle.ListFormat.HangingIndent = NewPS.ListFormat.HangingIndent
                                        NewParagraphStyle.ListFormat.LeftIndent = NewPS.ListFormat.LeftIndent
                                        NewParagraphStyle.ListFormat.Level = NewPS.ListFormat.Level
                                        NewParagraphStyle.ListFormat.NumberFormat = NewPS.ListFormat.NumberFormat
                                        NewParagraphStyle.ListFormat.RestartNumbering = NewPS.ListFormat.RestartNumbering
                                        NewParagraphStyle.ListFormat.Type = NewPS.ListFormat.Type
                                        NewParagraphStyle.ParagraphFormat.Alignment = NewPS.ParagraphFormat.Alignment
                                        NewParagraphStyle.ParagraphFormat.BottomDistance = NewPS.ParagraphFormat.BottomDistance
                                        NewParagraphStyle.ParagraphFormat.Frame = NewPS.ParagraphFormat.Frame
                                        NewParagraphStyle.ParagraphFormat.FrameDistance = NewPS.ParagraphFormat.FrameDistance
                                        NewParagraphStyle.ParagraphFormat.FrameLineWidth = NewPS.ParagraphFormat.FrameLineWidth
                                        NewParagraphStyle.ParagraphFormat.FrameStyle = NewPS.ParagraphFormat.FrameStyle
                                        NewParagraphStyle.ParagraphFormat.HangingIndent = NewPS.ParagraphFormat.HangingIndent
                                        NewParagraphStyle.ParagraphFormat.KeepLinesTogether = NewPS.ParagraphFormat.KeepLinesTogether
                                        NewParagraphStyle.ParagraphFormat.KeepWithNext = NewPS.ParagraphFormat.KeepWithNext
                                        NewParagraphStyle.ParagraphFormat.LeftIndent = NewPS.ParagraphFormat.LeftIndent
                                        NewParagraphStyle.ParagraphFormat.LineSpacing = NewPS.ParagraphFormat.LineSpacing
                                        NewParagraphStyle.ParagraphFormat.PageBreakBefore = NewPS.ParagraphFormat.PageBreakBefore
                                        NewParagraphStyle.ParagraphFormat.RightIndent = NewPS.ParagraphFormat.RightIndent
                                        NewParagraphStyle.ParagraphFormat.TabPositions = NewPS.ParagraphFormat.TabPositions
                                        NewParagraphStyle.ParagraphFormat.TopDistance = NewPS.ParagraphFormat.TopDistance
                                        NewParagraphStyle.ParagraphFormat.WidowOrphanLines = NewPS.ParagraphFormat.WidowOrphanLines
                                        m_DummyTextControl.ParagraphStyles.Add(NewParagraphStyle)
                                    Next
                                    ' RecordID must already be set here, because
                                    ' GetTextControlText uses it to name the folder and files for
                                    ' this record's images.
                                    newKnowHowItem.Divers = GetTextControlText(m_DummyTextControl, newKnowHowItem.RecordID)

                                End If

                                ' The item is written as a "k" entry in the deepest category found
                                ' or created above. If the write fails, no authorizations or links
                                ' are added, but the row is still counted in the progress.
                                If MakeNewEntry(newKnowHowItem.RecordID, newCategoryGuid, "k", newKnowHowItem.Title, "", newKnowHowItem.Divers, newKnowHowItem.DiversJustText, newKnowHowItem.SpecialText, Nothing) Then


                                    ' The item gets the same authorization entries as each
                                    ' category created above, re-pointed at its RecordID.
                                    If Not AuthorizationForCurrentGroup Is Nothing Then
                                        If AuthorizationForCurrentGroup.Count > 0 Then
                                            For Each Auth As modAuthorization In AuthorizationForCurrentGroup
                                                Auth.RecordID = newKnowHowItem.RecordID
                                                Auth.AuthorizationID = Guid.NewGuid()
                                                If Not AddAuthorization(Auth) Then

                                                End If

                                            Next
                                        End If
                                    End If
                                    ' Links are fetched by the old KnowHowID of the current row,
                                    ' from the integer or the guid link source.
                                    If bKnowHowIDIsGuid Then
                                        bLinksExists = IDBDataImport.GetDataReaderLinks_GUID(readerLinks, reader("KnowHowID"))
                                    Else
                                        bLinksExists = IDBDataImport.GetDataReaderLinks_INTEGER(readerLinks, reader("KnowHowID"))
                                    End If
                                    ' readerLinks is closed only after a successful fetch. The
                                    ' Catch block closes it if an exception leaves it open.
                                    If bLinksExists Then
                                        Do While readerLinks.Read
                                            Dim LinkStyleID As Integer
                                            Dim LinkToKnowHowID As Guid = Guid.Empty
                                            Dim LinkSequenz As Integer = 0
                                            'Die LinkID probieren wir nicht zu merken sondern lassen sie einfach frisch durchnumerieren !!!!
                                            If Not readerLinks.Item("LinkID") Is DBNull.Value Then
                                                Dim newGuidLink As New Guid
                                                newGuidLink = Guid.NewGuid()
                                                ' Null name or path becomes "" before AddLink is
                                                ' called.
                                                If readerLinks.Item("LinkName") Is DBNull.Value Then
                                                    strLinkName = ""
                                                Else
                                                    strLinkName = readerLinks.Item("LinkName")
                                                End If
                                                If readerLinks.Item("LinkPath") Is DBNull.Value Then
                                                    strLinkPath = ""
                                                Else
                                                    strLinkPath = readerLinks.Item("LinkPath")
                                                End If
                                                ' V2 links are stored with style 1, an empty target
                                                ' and sequence 0. V33 adds an internal target. V36
                                                ' adds target, description, number and type.
                                                Select Case sImportVersion
                                                    Case "V2"
                                                        LinkStyleID = 1
                                                    Case "V33"
                                                        If readerLinks.Item("LinkToKnowHowID") Is DBNull.Value Then
                                                            'nothing
                                                        Else
                                                            ' An empty V33 target leaves LinkToKnowHowID as
                                                            ' Guid.Empty. Otherwise the integer id is mapped
                                                            ' through ChangeTableKnowHowID.
                                                            If Not readerLinks.Item("LinkToKnowHowID") = "" Then
                                                                Dim iTempID As Integer = readerLinks.Item("LinkToKnowHowID")
                                                                If ChangeTableKnowHowID.ContainsKey(iTempID) Then
                                                                    LinkToKnowHowID = ChangeTableKnowHowID.Item(iTempID)
                                                                Else
                                                                    ' The target has not been imported yet, so a guid is
                                                                    ' reserved for it now. If that record is imported
                                                                    ' later in the same run, it takes this guid as its
                                                                    ' RecordID.
                                                                    LinkToKnowHowID = System.Guid.NewGuid
                                                                    ChangeTableKnowHowID.Add(iTempID, LinkToKnowHowID)
                                                                End If
                                                            End If
                                                        End If
                                                        LinkStyleID = 1
                                                    Case "V36"
                                                        If readerLinks.Item("LinkToKnowHowID") Is DBNull.Value Then
                                                            'nothing
                                                        Else
                                                            ' V36 targets are mapped through ChangeTableKnowHowIDGuid,
                                                            ' reserving a guid for a target not imported yet.
                                                            Dim oldTargetID As Guid = readerLinks.Item("LinkToKnowHowID")
                                                            If ChangeTableKnowHowIDGuid.ContainsKey(oldTargetID) Then
                                                                LinkToKnowHowID = ChangeTableKnowHowIDGuid.Item(oldTargetID)
                                                            Else
                                                                LinkToKnowHowID = System.Guid.NewGuid
                                                                ChangeTableKnowHowIDGuid.Add(oldTargetID, LinkToKnowHowID)
                                                            End If
                                                        End If
                                                        ' Description and number are read only from V36
                                                        ' sources. A null LinkNumber leaves the sequence at
                                                        ' 0.
                                                        If readerLinks.Item("LinkDescription") Is DBNull.Value Then
                                                            strLinkDescription = ""
                                                        Else
                                                            strLinkDescription = readerLinks.Item("LinkDescription")
                                                        End If
                                                        If readerLinks.Item("LinkNumber") Is DBNull.Value Then
                                                            'nothing
                                                        Else
                                                            LinkSequenz = readerLinks.Item("LinkNumber")
                                                        End If
                                                        ' Without a LinkTypeID, the style is inferred from
                                                        ' the path prefix, compared case-insensitively.
                                                        ' "mailto:" gets the same style as type "e",
                                                        ' "http:"/"https:" the same as "h", and any other
                                                        ' path the same as "f".
                                                        If readerLinks.Item("LinkTypeID") Is DBNull.Value Then
                                                            If LCase(strLinkPath).StartsWith("mailto:") Then
                                                                LinkStyleID = 5
                                                            ElseIf LCase(strLinkPath).StartsWith("http:") OrElse LCase(strLinkPath).StartsWith("https:") Then
                                                                LinkStyleID = 4
                                                            Else
                                                                LinkStyleID = 1
                                                            End If
                                                        Else
                                                            ' Maps the stored type letter to the LinkStyleID
                                                            ' used here. Example: "k" becomes 3. Letters other
                                                            ' than e, f, h, k and m are not handled by this
                                                            ' Select.
                                                            Select Case readerLinks.Item("LinkTypeID")

                                                                Case "e"
                                                                    LinkStyleID = 5
                                                                Case "f"
                                                                    LinkStyleID = 1
                                                                Case "h"
                                                                    LinkStyleID = 4
                                                                Case "k"
                                                                    LinkStyleID = 3
                                                                Case "m"
                                                                    LinkStyleID = 6
                                                            End Select
                                                        End If
                                                End Select

                                                ' The link belongs to the new RecordID of the
                                                ' current item and is written with "k" as its owner
                                                ' type. The result of AddLink is not checked.
                                                Call AddLink(newGuidLink, newKnowHowItem.RecordID, strLinkName, strLinkPath, LinkToKnowHowID,
                                                           strLinkDescription, LinkSequenz, LinkStyleID, "k", False)
                                                Application.DoEvents()

                                            End If
                                        Loop
                                        readerLinks.Close()
                                    End If
                                End If
                                ' The counter moves on for every selected row, whether or not
                                ' MakeNewEntry succeeded.
                                records = records + 1
                                frmProgress.UpdateProgressbar(records)
                            End If
                        End If
                        ' Abort is checked after each row, selected or not. Leaving the loop still
                        ' closes the reader and returns True, and the rows already imported are
                        ' kept.
                        If frmProgress.Abort = True Then
                            Exit Do
                        End If
                    Loop
                    reader.Close()
                End If
                ' Reached after a full run, an abort, or when no record reader was obtained.
                Return True
            Catch ex As Exception
                ' Both readers may still be open when an exception breaks off the loop, so each
                ' one is closed if it exists and is open.
                If Not reader Is Nothing Then
                    If Not reader.IsClosed Then
                        reader.Close()
                    End If
                End If
                If Not readerLinks Is Nothing Then
                    If Not readerLinks.IsClosed Then
                        readerLinks.Close()
                    End If
                End If
                ' The failure is logged under this class and method name through m_ILogError
                ' before the import reports False.
                incite.clsLogError.ErrorOccured("clsDBBaseImpl", "ImportFromKnowHowDB", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

#End Region

#Region "PRIVATE Functions"

        ''' <summary>
        ''' Saves the content of TextControl as an RTF string and returns it. Its images are
        ''' exported into a folder named after guidNewGuid under DBInformation.TS_System_ImagePath.
        ''' Returns "" if saving fails, and the error is logged.
        ''' </summary>
        Private Function GetTextControlText(ByRef TextControl As TXTextControl.TextControl, ByVal guidNewGuid As Guid) As String

            Try

                Dim SaveSettingsExport As TXTextControl.SaveSettings = New TXTextControl.SaveSettings()
                Dim strDivers As String = ""

                ' Page margins and size are copied from the control, so the saved RTF keeps the
                ' layout set before the call.
                SaveSettingsExport.PageMargins = TextControl.PageMargins
                SaveSettingsExport.PageSize = TextControl.PageSize

                ' Each record gets its own image folder, named by its guid. DocumentBasePath is
                ' the image root, one level above that folder.
                SaveSettingsExport.ImageSavePath = DBInformation.TS_System_ImagePath & guidNewGuid.ToString() & "\"
                SaveSettingsExport.DocumentBasePath = DBInformation.TS_System_ImagePath

                ' Export names are numbered from Images.Count upwards. Example: with 2 images and
                ' record guid G, the files are G_2.png and G_3.png.
                If TextControl.Images.Count > 0 Then
                    Dim i As Integer = 0
                    For Each image As TXTextControl.Image In TextControl.Images
                        image.ExportFileName = guidNewGuid.ToString() & "_" & (TextControl.Images.Count + i).ToString() & ".png"
                        ' Every image gets the same export filter, a resolution cap of 300 and
                        ' SaveMode Both before the document is saved.
                        image.ExportFilterIndex = 3
                        image.ExportMaxResolution = 300
                        image.SaveMode = TXTextControl.ImageSaveMode.Both
                        i = i + 1
                    Next
                End If

                ' The RTF result is returned through strDivers. It replaces the item's Divers in
                ' the caller.
                TextControl.Save(strDivers, TXTextControl.StringStreamType.RichTextFormat, SaveSettingsExport)

                Return strDivers

            Catch ex As Exception
                ' On failure the caller gets an empty Divers and still writes the record with it.
                incite.clsLogError.ErrorOccured("clsDBBaseImpl", "GetTextControlText", "", True, m_ILogError, ex)
                Return ""
            End Try
        End Function

#End Region

    End Class

End Namespace
