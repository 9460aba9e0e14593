' Builds the SQL Where clause for know-how searches and runs the record-level database work of the
' base data class: moving records to the recycle bin, emptying it, and reading records and their
' links. A search flows from CreateSearchCriteria into GetKnowHowSearchItems, which splits the
' user's text into words. When quotes are present it does this through SeparatingString,
' SeparatingStringPrepare and GetPosition, and it marks words led by a minus as exclusions. Each
' word becomes a bracketed LIKE group, and fixed filters are then appended. The database methods
' share the connection DBConn and the factories GetNewDBCommand, GetNewDBParameter and
' GetNewDBTransaction; writes run in one transaction that is rolled back on an exception, and
' readers are handed back open through ByRef arguments. Every method except GetPosition catches
' exceptions, logs them through clsLogError with m_ILogError, and reports failure by returning
' False or an empty string instead of throwing.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Data.Common
Imports KnowHowDB.Model.DB
Imports ch.daltador.utils.Log.Error


Namespace DB.Common
Partial Public MustInherit Class clsDBBaseImpl
    Implements IDBData
    Implements IDBSystem

#Region "<Klassen private Variablen>"

#End Region 'Klassen private Variablen

#Region "<Private Functions>"

#Region "<KnowHowSearch>"

    ''' <summary>
    ''' Creates the where clause for the KnowHowSearch
    ''' </summary>
    ''' <param name="KnowHowSearchForItem"></param>
    ''' <param name="sSearchCriteria"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateSearchCriteria(ByVal KnowHowSearchForItem As modKnowHowSearchForItem, _
                                          ByRef sSearchCriteria As String) As Boolean

        ' The clause is appended to whatever sSearchCriteria already holds, so an empty incoming
        ' string yields just the Where clause. Most values are spliced into the SQL text as
        ' literals; only the two dates are placeholders.
        Try

            Dim ctr As Integer
            Dim arrSearchCriteria() As String
            Dim lstSearchItems As List(Of modKnowHowSearchItem)
            Dim sSearchCriteriaTempItem As String
            Dim sWordsAttach As String
            Dim sWildCard As String
            Dim sSearchTextForSQL As String
            ' These are parameter placeholders, not values. This function adds no parameters, so
            ' the command that runs the clause must supply parameters with exactly these names
            ' whenever the matching date is set.
            Const sFieldNameModifiedDateFrom As String = "@T_KnowHow_ModDateFrom"
            Const sFieldNameModifiedDateTo As String = "@T_KnowHow_ModDateTo"


            sSearchCriteriaTempItem = ""

            lstSearchItems = New List(Of modKnowHowSearchItem)

            sWordsAttach = ""
            sWildCard = ""

            'Wilcard based on  DB Type
            Select Case DBInformation.DBType
                ' DBType is compared with the enum's string form. Both supported types use "%";
                ' any other type leaves sWildCard empty, so each LIKE would then need an exact
                ' match.
                Case CStr(enumSource.eMsSqlServer)
                    sWildCard = "%"
                Case CStr(enumSource.eMsAccess)
                    sWildCard = "%"
            End Select

            'Now we get the search items
            GetKnowHowSearchItems(KnowHowSearchForItem.SearchText, lstSearchItems)

            'How do we combine the search items SearchText?
            Select Case KnowHowSearchForItem.AttachWordsWith
                ' A value of 1 joins the word groups with OR; 0 and any unknown value join them
                ' with AND.
                Case 0
                    sWordsAttach = " and "
                Case 1
                    sWordsAttach = " or "
                Case Else
                    sWordsAttach = " and "
            End Select


            ' The array gets Count + 1 slots, and the last slot is never filled. The joining loop
            ' below stops at upper bound minus one, so only filled slots are used. With zero items
            ' the array has one empty slot, and no word group is produced.
            ReDim arrSearchCriteria(lstSearchItems.Count)
            'Now the only not deleted
            'Filter in searches is that we have to use the wildcart
            For ctr = 0 To lstSearchItems.Count - 1

                ' Every user value that is spliced into a quoted SQL literal in this function
                ' passes through clsMain.RAISForSQL first.
                sSearchTextForSQL = clsMain.RAISForSQL(lstSearchItems(ctr).SearchText)

                ' For an excluded word, the "or ... is null" keeps rows whose column is NULL,
                ' because NOT LIKE on NULL is never true in SQL and would otherwise drop them.
                If lstSearchItems(ctr).MinusSignInFrontOfText Then
                    sSearchCriteriaTempItem = " (T_KnowHow_Title not like '" & sWildCard & sSearchTextForSQL & sWildCard & "' or T_KnowHow_Title is null) "
                Else
                    sSearchCriteriaTempItem = " T_KnowHow_Title like '" & _
                                                     sWildCard & sSearchTextForSQL & sWildCard & "' "
                End If

                ' When searching beyond the title, an included word matches if any of the four
                ' columns contains it (joined with or). An excluded word requires that none of
                ' them contains it (joined with and).
                If KnowHowSearchForItem.SearchOnlyInTitle = False Then
                    If lstSearchItems(ctr).MinusSignInFrontOfText Then
                        sSearchCriteriaTempItem = sSearchCriteriaTempItem & " and (T_KnowHow_DiversJustText not like '" & sWildCard & sSearchTextForSQL & sWildCard & "' or T_KnowHow_DiversJustText is null) "
                    Else
                        ' Example: included word sql, not title-only, gives "T_KnowHow_Title like
                        ' '%sql%' or T_KnowHow_DiversJustText like '%sql%' or
                        ' T_KnowHow_SpecialText like '%sql%' or T_KnowHow_FullPath like '%sql%'".
                        sSearchCriteriaTempItem = sSearchCriteriaTempItem & " or T_KnowHow_DiversJustText like '" & _
                                                     sWildCard & sSearchTextForSQL & sWildCard & "' "
                    End If


                    If lstSearchItems(ctr).MinusSignInFrontOfText Then
                        sSearchCriteriaTempItem = sSearchCriteriaTempItem & " and (T_KnowHow_SpecialText not like '" & sWildCard & sSearchTextForSQL & sWildCard & "' or T_KnowHow_SpecialText is null) "
                    Else
                        sSearchCriteriaTempItem = sSearchCriteriaTempItem & " or T_KnowHow_SpecialText like '" & _
                                                     sWildCard & sSearchTextForSQL & sWildCard & "' "
                    End If

                    If lstSearchItems(ctr).MinusSignInFrontOfText Then
                        sSearchCriteriaTempItem = sSearchCriteriaTempItem & " and (T_KnowHow_FullPath not like '" & sWildCard & sSearchTextForSQL & sWildCard & "' or T_KnowHow_FullPath is null) "
                    Else
                        sSearchCriteriaTempItem = sSearchCriteriaTempItem & " or T_KnowHow_FullPath like '" & _
                                                     sWildCard & sSearchTextForSQL & sWildCard & "' "
                    End If

                End If

                arrSearchCriteria(ctr) = sSearchCriteriaTempItem

            Next

            ' Trace with items "a" and excluded "b" joined by and: upper bound is 2, so ctr runs
            ' 0..1, giving " ( group a ) and ( group b ) ". The separator is skipped at ctr = 1,
            ' the last filled slot.
            For ctr = 0 To arrSearchCriteria.GetUpperBound(0) - 1
                sSearchCriteria = sSearchCriteria & " ( " & arrSearchCriteria(ctr) & " ) "
                If Not ctr = arrSearchCriteria.GetUpperBound(0) - 1 Then
                    sSearchCriteria = sSearchCriteria & sWordsAttach
                End If
            Next

            ' The word groups are bracketed as a whole, so an "or" between them cannot bypass
            ' the filters below.
            If sSearchCriteria <> "" Then sSearchCriteria = " ( " & sSearchCriteria & " ) "
            ' Optional filter that leaves out rows of record type 'c'.
            If KnowHowSearchForItem.SearchOnlyInRecords = True Then
                If sSearchCriteria = "" Then
                    sSearchCriteria = " (T_KnowHow_RecordType <> 'c') "
                Else
                    sSearchCriteria = sSearchCriteria & " and (T_KnowHow_RecordType <> 'c') "
                End If
            End If


            ' The deleted flag filter is always added, so rows put in the bin by the recycle
            ' methods below never appear in a search. From here on the string is never empty, so
            ' each later filter takes its " and " branch.
            If sSearchCriteria = "" Then
                sSearchCriteria = " (T_KnowHow_RecordIsDeleted = 0) "
            Else
                sSearchCriteria = sSearchCriteria & " and (T_KnowHow_RecordIsDeleted = 0) "
            End If


            ' InsertFrom and ModifiedFrom are substring matches on the creating user name and the
            ' last modifying user name respectively.
            If KnowHowSearchForItem.InsertFrom <> "" Then
                If sSearchCriteria = "" Then
                    sSearchCriteria = " (T_KnowHow_UserName like '" & sWildCard & clsMain.RAISForSQL(KnowHowSearchForItem.InsertFrom) & sWildCard & "') "
                Else
                    sSearchCriteria = sSearchCriteria & " and (T_KnowHow_UserName like '" & sWildCard & clsMain.RAISForSQL(KnowHowSearchForItem.InsertFrom) & sWildCard & "') "
                End If
            End If

            If KnowHowSearchForItem.ModifiedFrom <> "" Then
                If sSearchCriteria = "" Then
                    sSearchCriteria = " (T_KnowHow_ModByUserName like '" & sWildCard & clsMain.RAISForSQL(KnowHowSearchForItem.ModifiedFrom) & sWildCard & "') "
                Else
                    sSearchCriteria = sSearchCriteria & " and (T_KnowHow_ModByUserName like '" & sWildCard & clsMain.RAISForSQL(KnowHowSearchForItem.ModifiedFrom) & sWildCard & "') "
                End If
            End If

            ' CDate(Nothing) is the default Date value, so a date the caller never set adds no
            ' filter.
            If KnowHowSearchForItem.ModifiedDateFrom <> CDate(Nothing) Then
                If sSearchCriteria = "" Then
                    sSearchCriteria = " (T_KnowHow_ModDate >= " & sFieldNameModifiedDateFrom & ") "
                Else
                    sSearchCriteria = sSearchCriteria & " and (T_KnowHow_ModDate >= " & sFieldNameModifiedDateFrom & ") "
                End If
            End If

            ' The upper bound is exclusive: a row whose T_KnowHow_ModDate equals ModifiedDateTo is
            ' not returned.
            If KnowHowSearchForItem.ModifiedDateTo <> CDate(Nothing) Then
                If sSearchCriteria = "" Then
                    sSearchCriteria = " (T_KnowHow_ModDate < " & sFieldNameModifiedDateTo & ") "
                Else
                    sSearchCriteria = sSearchCriteria & " and (T_KnowHow_ModDate < " & sFieldNameModifiedDateTo & ") "
                End If
            End If

            'No linkes or day records
            If sSearchCriteria = "" Then
                sSearchCriteria = " (T_KnowHow_RecordType <> 'd' and  " & _
                                  " T_KnowHow_RecordType <> 'r') "
            Else
                sSearchCriteria = sSearchCriteria & " and (T_KnowHow_RecordType <> 'd' and " & _
                                                    "T_KnowHow_RecordType <> 'r') "
            End If

            'Add the where here
            If sSearchCriteria <> "" Then
                ' The returned text starts with "Where " and carries no ordering, so it can follow
                ' a From clause directly.
                sSearchCriteria = "Where " & sSearchCriteria
            End If 'sSearchCriteria <> ""


            Return True
        Catch ex As Exception
            ' On failure the method returns False, and sSearchCriteria may already hold a partly
            ' built clause.
            clsLogError.ErrorOccured("clsDBBaseImpl", "CreateSearchCriteria", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function 'CreateSearchCriteria

    ''' <summary>
    ''' Searches for the search items within 
    ''' </summary>
    ''' <param name="sSearchText"></param>
    ''' <param name="KnowHowSearchItems"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetKnowHowSearchItems(ByVal sSearchText As String, _
                                             ByRef KnowHowSearchItems As List(Of modKnowHowSearchItem)) As Boolean

        ' Found items are appended to the caller's list, which is not cleared first. True is
        ' returned even when no item is found.
        Try

            Dim bQuoteFound As Boolean
            Dim bMinusSignFound As Boolean
            Dim bMinusSignInFrontOfSearchText As Boolean

            Dim sTempSearchText As String
            Dim Values() As String
            Dim ctr As Integer
            Dim SearchItem As modKnowHowSearchItem
            Dim ctr2 As Integer
            Dim KnowHowSearchItem As modKnowHowSearchItem
            Dim KnowHowSearchExclusionItem As modKnowHowSearchItem

            bQuoteFound = False
            bMinusSignFound = False
            bMinusSignInFrontOfSearchText = False

            sTempSearchText = ""


            ' Both flags look at the whole text. The quote flag chooses the tokenizer, and the
            ' minus flag decides whether tokens are checked for a leading minus.
            If InStr(sSearchText, """") <> 0 Then
                bQuoteFound = True
            End If


            If InStr(sSearchText, "-") <> 0 Then
                bMinusSignFound = True
            End If


            If bQuoteFound Then

                'Attention. Not working with (".......(  "........ ) ")! A second submission must follow. This must also be sorted.
                'Variables that are inserted by the user with quotation
                Values = Nothing
                'If a quote is found and what is between the quotes is inserted
                'It is of course inserted the example with the Dates: "23.07.2004 12:12:12.05555"
                SeparatingString(sSearchText, Values)
            Else
                ' Splitting on a single space yields empty strings for repeated spaces; the loop
                ' below skips them.
                Values = Split(sSearchText, " ")

            End If

            ' Values stays Nothing only when SeparatingString extracts no word, for example for
            ' text made only of quotes and spaces, or when it fails.
            If Values Is Nothing Then
                'No search items found
                Return True

            End If

            'Here now we start the individual search words
            For ctr = 0 To Values.GetUpperBound(0)

                If Not Values(ctr) = "" Then

                    If bMinusSignFound Then
                        ' A token without any minus is taken as an included word unchanged.
                        If InStr(Values(ctr), "-") = 0 Then
                            SearchItem = New modKnowHowSearchItem
                            SearchItem.SearchText = Values(ctr)
                            SearchItem.MinusSignInFrontOfText = False
                            KnowHowSearchItems.Add(SearchItem)
                        Else
                            ' The loop skips leading spaces, which only quoted tokens can have,
                            ' and looks at the first other character. "-bar" becomes excluded
                            ' "bar", "a-b" stays included "a-b", and a quoted " -x y" becomes
                            ' excluded "x y". Past the end Mid returns "", so the loop always
                            ' exits through one of the Exit For branches.
                            For ctr2 = 0 To Values(ctr).Length
                                If Not Mid(Values(ctr), ctr2 + 1, 1) = " " Then
                                    If Mid(Values(ctr), ctr2 + 1, 1) = "-" Then
                                        sTempSearchText = Mid(Values(ctr), ctr2 + 2) 'do not take over the -
                                        bMinusSignInFrontOfSearchText = True
                                        Exit For
                                    Else
                                        sTempSearchText = Mid(Values(ctr), ctr2 + 1) 'take over the first sign
                                        bMinusSignInFrontOfSearchText = False
                                        Exit For
                                    End If
                                End If
                            Next
                            KnowHowSearchItem = New modKnowHowSearchItem
                            KnowHowSearchItem.SearchText = sTempSearchText
                            KnowHowSearchItem.MinusSignInFrontOfText = bMinusSignInFrontOfSearchText
                            KnowHowSearchItems.Add(KnowHowSearchItem)
                        End If
                    Else

                        ' When the text holds no minus at all, every non-empty token is an
                        ' included word.
                        KnowHowSearchExclusionItem = New modKnowHowSearchItem
                        KnowHowSearchExclusionItem.SearchText = Values(ctr)
                        KnowHowSearchExclusionItem.MinusSignInFrontOfText = False
                        KnowHowSearchItems.Add(KnowHowSearchExclusionItem)
                    End If

                End If
            Next 'There might be some empty values

            'Now we have all search items
            Return True

        Catch ex As Exception
            ' Items added before the failure stay in the caller's list.
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetKnowHowSearchItems", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function 'GetKnowHowSearchItems

    ''' <summary>
    ''' Is called when several terms are written in quotes
    ''' Keeps values in quotes together and separates the rest at the spaces
    ''' </summary>
    ''' <param name="sStringToSeparate"></param>
    ''' <param name="sarrCatchWords"></param>
    ''' <remarks></remarks>
    Private Sub SeparatingString(ByVal sStringToSeparate As String, ByRef sarrCatchWords() As String)

        ' sarrCatchWords grows by one slot per extracted word. If no word is found it is left
        ' exactly as passed in.
        Try

            Dim StringToSeparate As String
            Dim TerminationChar As Char 'Variable for the terminating sign
            Dim j As Integer 'counting variable for the words
            Dim QuoteMode As Boolean
            Dim ValExtractedNow As Integer

            ' The prepared string always ends in a terminator, so the last word can be cut off by
            ' the loop.
            StringToSeparate = SeparatingStringPrepare(sStringToSeparate)

            QuoteMode = False 'Flag for quote mode

            j = 0

            'In space mode the value ends at the next space, in quote mode at the next quote
            ValExtractedNow = GetPosition(StringToSeparate, TerminationChar, QuoteMode)
            ' Trace for text foo -bar "baz qux": the prepared text ends in a space. A space cut
            ' gives "foo", then another gives "-bar". The opening quote at position 1 yields
            ' nothing and switches to quote mode, and the closing quote yields "baz qux". The
            ' trailing space yields nothing, and the empty rest ends the loop. Each pass drops the
            ' text up to and including the terminator.
            Do While ValExtractedNow > 0

                'And now also not empty values
                If ValExtractedNow > 1 Then
                    ' A position of 1 means the terminator is the first character, such as an
                    ' opening quote right after a space, so no empty word is stored.
                    ReDim Preserve sarrCatchWords(j)
                    sarrCatchWords(j) = Left(StringToSeparate, ValExtractedNow - 1)
                    j = j + 1
                End If
                'Now cut this again
                StringToSeparate = Right(StringToSeparate, _
                                         (StringToSeparate.Length - ValExtractedNow))
                'If there is a quote, change it again in the flag
                If TerminationChar = """" Then QuoteMode = Not QuoteMode
                'Position of the next value
                ValExtractedNow = GetPosition(StringToSeparate, TerminationChar, QuoteMode)

            Loop


            Exit Sub
        Catch ex As Exception
            ' Words extracted before the failure stay in the array.
            clsLogError.ErrorOccured("clsDBBaseImpl", "SeparatingString", "", True, m_ILogError, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Preparing a separation of the string
    ''' </summary>
    ''' <param name="ThisString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SeparatingStringPrepare(ByVal ThisString As String) As String

        Try
            'Here the quotes are counted. If they are not an even number
            'a quote is attached to close the search
            Dim i As Integer
            Dim j As Integer
            Dim tempstring As String

            ' Counts the quote characters so the loop in SeparatingString always finds a final
            ' terminator.
            i = 0
            tempstring = ThisString
            For j = 1 To tempstring.Length
                If Mid(tempstring, j, 1) = """" Then i = i + 1
            Next
            ' An even count appends a space so a trailing unquoted word is terminated. An odd
            ' count appends a quote to close an open phrase: x "ab c becomes x "ab c" and yields x
            ' and "ab c".
            If i Mod 2 = 0 Then
                tempstring = tempstring & " "
            Else
                tempstring = tempstring & """"
            End If

            Return tempstring

        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "SeparatingStringPrepare", "", True, m_ILogError, ex)
            ' An empty result gives SeparatingString nothing to extract.
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Position of the first space or quote in the text
    ''' </summary>
    ''' <param name="sText"></param>
    ''' <param name="UsedChar"></param>
    ''' <param name="QuoteMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetPosition(ByVal sText As String, ByRef UsedChar As Char, ByVal QuoteMode As Boolean) As Integer

        ' Both positions are 1-based from InStr, and 0 means the character is absent.
        Dim PosSp As Integer 'Variable for the space
        Dim PosAn As Integer 'Variable for the quote

        PosSp = InStr(sText, " ")
        PosAn = InStr(sText, """")
        ' And binds tighter than Or. Outside quote mode the space is used when a space comes
        ' before a quote, or when there is a space and no quote. Otherwise the quote position is
        ' returned.
        If Not QuoteMode And (PosSp > 0 And PosSp < PosAn And PosAn > 0 Or PosSp > 0 And PosAn = 0) Then
            'Close in the Spaceblock then along the blank space
            UsedChar = " "
            ' Reported through UsedChar so SeparatingString leaves quote mode unchanged after a
            ' space cut.
            Return PosSp
        Else
            'Close in der Anführungszeichenmodus
            UsedChar = """"
            ' In quote mode only the closing quote ends the word, so spaces inside a phrase are
            ' kept. If the chosen character is absent, 0 is returned, and that ends the loop in
            ' SeparatingString.
            Return PosAn
        End If

    End Function


#End Region




#Region "<Delete Record Movie>"


    ''' <summary>
    ''' Moves a record to the recycled bin
    ''' </summary>
    ''' <param name="guidRecordID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DB_MoveRecordToRecycledBin(ByVal guidRecordID As Guid) As Boolean

        ' Starts as Nothing so the Catch can tell whether a transaction exists before rolling
        ' back.
        Dim DBTransaction As DbTransaction = Nothing
        Dim DBCommand As DbCommand
        Dim DBParameters() As DbParameter
        Dim ctr As Integer

        Try

            ' Works on the shared DBConn; this method neither opens nor closes it.
            DBTransaction = GetNewDBTransaction(DBConn)

            'Get a new command
            DBCommand = GetNewDBCommand()
            DBCommand.Connection = DBConn
            DBCommand.Transaction = DBTransaction

            ReDim DBParameters(1)

            For ctr = 0 To DBParameters.GetUpperBound(0)
                DBParameters(ctr) = GetNewDBParameter()
                ' The names "0" and "1" become the placeholders "@0" and "@1" in the command text.
                DBParameters(ctr).ParameterName = CStr(ctr)
            Next

            ' Soft delete: only the deleted flag is set, which CreateSearchCriteria filters out.
            ' The lock fields are cleared in the same statement so a binned record is not left
            ' locked.
            DBParameters(0).Value = True
            DBParameters(1).Value = guidRecordID

            DBCommand.CommandText = "Update T_KnowHow Set " & _
                                      " T_KnowHow_RecordIsDeleted = @" & DBParameters(0).ParameterName & ", " & _
                                      "T_KnowHow_LockingUserName = '', T_KnowHow_LockingUserID = null, " & _
                                      "T_KnowHow_LockingDate = null WHERE T_KnowHow_RecordID = @" & DBParameters(1).ParameterName & _
                                      ""

            ' Parameters are added in the same order as their placeholders appear, which matters
            ' for providers that bind by position, such as OLE DB.
            For ctr = 0 To DBParameters.GetUpperBound(0)
                DBCommand.Parameters.Add(DBParameters(ctr))
            Next

            ' The affected row count is not checked, so an unknown ID updates nothing and the
            ' method still returns True.
            DBCommand.ExecuteNonQuery()

            '==========================================================================
            'Update is finished
            DBTransaction.Commit()

            Return True

        Catch ex As Exception
            If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_MoveRecordToRecycledBin", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function 'DB_MoveRecordToRecycledBin

    ''' <summary>
    ''' Moves records to the recycled bin
    ''' </summary>
    ''' <param name="RecordList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DB_MoveRecordsToRecycledBin(ByRef RecordList As List(Of modKnowHowItemShort)) As Boolean

        Dim DBTransaction As DbTransaction = Nothing
        Dim DBCommand As DbCommand
        Dim DBParameter As DbParameter
        Dim DBParameter1 As DbParameter

        Dim ctr As Integer

        Try

            ' An empty list returns True without opening a transaction.
            If RecordList.Count > 0 Then

                DBTransaction = GetNewDBTransaction(DBConn)

                'Loop through every item
                For ctr = 0 To RecordList.Count - 1

                    'Get a new Command
                    DBCommand = GetNewDBCommand()
                    DBCommand.Connection = DBConn
                    DBCommand.Transaction = DBTransaction

                    ' Each record gets a fresh command, and its parameter names carry the loop
                    ' index. Record 2 uses "@2Par0" and "@2Par1".
                    DBParameter = GetNewDBParameter()
                    DBParameter1 = GetNewDBParameter()
                    DBParameter.ParameterName = CStr(ctr) & "Par0"
                    DBParameter1.ParameterName = CStr(ctr) & "Par1"

                    DBParameter.Value = True
                    DBParameter1.Value = RecordList(ctr).RecordID

                    DBCommand.CommandText = "Update T_KnowHow " & _
                                            "Set  T_KnowHow_RecordIsDeleted = @" & DBParameter.ParameterName & ", " & _
                                            "T_KnowHow_LockingUserName = '', " & _
                                            "T_KnowHow_LockingUserID = null, " & _
                                            "T_KnowHow_LockingDate = null " & _
                                            "Where T_KnowHow_RecordID = @" & DBParameter1.ParameterName & " "

                    DBCommand.Parameters.Add(DBParameter)
                    DBCommand.Parameters.Add(DBParameter1)

                    ' All updates share one transaction, so a failure at any record also rolls
                    ' back the records already updated.
                    DBCommand.ExecuteNonQuery()


                Next ctr

                '==========================================================================
                'Update is finished
                DBTransaction.Commit()

            End If 'RecordList.Count > 0

            'No errors
            Return True

        Catch ex As Exception
            If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_MoveRecordsToRecycledBin", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function 'DB_MoveRecordsToRecycledBin

    ''' <summary>
    ''' Empties the recycled Bin
    ''' </summary>
    ''' <param name="EmptyList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DB_EmptyRecycledBin(ByRef EmptyList As List(Of modKnowHowItemShort)) As Boolean

        Dim DBTransaction As DbTransaction = Nothing
        Dim DBParameters() As DbParameter
        Dim sDest As String
        Dim sDestMain As String
        Dim DBCommand As DbCommand
        Dim ctr As Integer

        Try

            DBTransaction = GetNewDBTransaction(DBConn)

            sDestMain = ""
            sDest = ""
            Dim lstFolders As New List(Of String)

            ' An empty list gives a zero-length array. The loop is then skipped, an empty
            ' transaction is committed, and True is returned.
            ReDim DBParameters(EmptyList.Count - 1)

            For ctr = 0 To DBParameters.GetUpperBound(0)

                'Get a new command
                DBCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                DBCommand.Transaction = DBTransaction

                DBParameters(ctr) = GetNewDBParameter()
                DBParameters(ctr).ParameterName = CStr(ctr)
                ' The delete matches only on RecordID and ignores the deleted flag, so any record
                ' in the list is removed for good, binned or not.
                DBParameters(ctr).Value = EmptyList(ctr).RecordID

                With DBCommand
                    Select Case DBInformation.DBType

                        Case CStr(enumSource.eMsSqlServer)

                            .CommandText = "Delete From T_KnowHow " & _
                                           "Where T_KnowHow_RecordID = @" & DBParameters(ctr).ParameterName & " "

                        Case CStr(enumSource.eMsAccess)

                            .CommandText = "Delete From T_KnowHow " & _
                                           "Where T_KnowHow_RecordID = @" & DBParameters(ctr).ParameterName & " "

                        ' Any other database type returns False without executing this record's
                        ' delete.
                        Case Else
                            'THis is not supported
                            Return False
                    End Select

                    .Parameters.Add(DBParameters(ctr))
                    .ExecuteNonQuery()

                    ' Folders are collected inside the loop and removed only after the commit,
                    ' so a rollback leaves them in place together with the restored rows.
                    If DBInformation.TS_System_DeleteLinksWithRecord = 1 Then
                        'remove links
                        sDest = DBInformation.TS_System_LinkPath
                        ' A missing trailing backslash is added, so the folder checked is the link
                        ' path plus the record's GUID text.
                        If Not sDest.EndsWith("\") Then
                            sDest = sDest & "\"
                        End If
                        sDest = sDest & EmptyList(ctr).RecordID.ToString
                        If System.IO.Directory.Exists(sDest) Then
                            ' The folder is recorded here and removed with every file inside
                            ' after the commit.
                            lstFolders.Add(sDest)
                        End If
                        'remove images
                        sDestMain = DBInformation.TS_System_ImagePath
                        If Not sDestMain.EndsWith("\") Then
                            sDestMain = sDestMain & "\"
                        End If
                        sDestMain = sDestMain & EmptyList(ctr).RecordID.ToString
                        If System.IO.Directory.Exists(sDestMain) Then
                            lstFolders.Add(sDestMain)
                        End If
                    End If


                End With

            Next

            '==========================================================================
            'Update is finished
            DBTransaction.Commit()
            ' Cleared after the commit so the Catch never rolls back a committed transaction. If a
            ' folder delete then throws, the rows stay deleted and the method returns False.
            DBTransaction = Nothing

            For Each sFolder As String In lstFolders
                ' Checked again because the folder may have gone since it was recorded. If the
                ' link path and image path are the same, the folder is listed twice, and this
                ' check skips the second entry.
                If System.IO.Directory.Exists(sFolder) Then
                    ' The True argument removes the folder together with all files and subfolders
                    ' inside it.
                    System.IO.Directory.Delete(sFolder, True)
                End If
            Next

            Return True
        Catch ex As Exception
            If DBTransaction IsNot Nothing Then DBTransaction.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_EmptyRecycledBin", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function 'DB_EmptyRecycledBin


    ''' <summary>
    ''' Reads the record to check which user has locked it
    ''' </summary>
    ''' <param name="guidRecordID"></param>
    ''' <param name="DBDataReader"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DB_RecordLockedFrom(ByVal guidRecordID As Guid, _
                                         ByRef DBDataReader As DbDataReader) As Boolean

        Dim DBCommand As DbCommand
        Dim DBParameters() As DbParameter
        Dim ctr As Integer

        Try

            ' Runs outside any transaction and reads every column of the one record, from which
            ' the caller takes the lock fields.
            DBCommand = GetNewDBCommand()
            DBCommand.Connection = DBConn

            ReDim DBParameters(0)

            For ctr = 0 To DBParameters.GetUpperBound(0)
                DBParameters(ctr) = GetNewDBParameter()
                DBParameters(ctr).ParameterName = CStr(ctr)
            Next

            DBParameters(0).Value = guidRecordID

            DBCommand.CommandText = "Select * From T_KnowHow" & _
                                  " Where T_KnowHow_RecordID = @" & DBParameters(0).ParameterName & _
                                  ""

            For ctr = 0 To DBParameters.GetUpperBound(0)
                DBCommand.Parameters.Add(DBParameters(ctr))
            Next

            ' The reader is handed to the caller open, and the caller must read and close it.
            DBDataReader = DBCommand.ExecuteReader()
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_RecordLockedFrom", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function 'DB_RecordLockedFrom

#End Region 'Delete Record Movie

#End Region 'PrivateFunctions

#Region "<Database - Get records for different purposes>"

    ''' <summary>
    ''' Get Records
    ''' </summary>
    ''' <param name="RecordIDList">Record ID list</param>
    ''' <param name="DBDataReader">Datareader per Ref</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DB_GetRecords(ByRef RecordIDList As List(Of Guid), ByRef DBDataReader As DbDataReader) As Boolean

        Dim DBCommand As DbCommand
        Dim DBParameters() As DbParameter
        Dim ctr As Integer
        Dim sWhere As String

        Try

            'Get a new Command
            DBCommand = GetNewDBCommand()
            DBCommand.Connection = DBConn

            sWhere = ""

            ' With an empty list the array has no slots, no Where clause is built, and the query
            ' returns every row of T_KnowHow.
            ReDim DBParameters(RecordIDList.Count - 1)
            'Loop throuch every record ID
            For ctr = 0 To DBParameters.GetUpperBound(0)

                DBParameters(ctr) = GetNewDBParameter()
                DBParameters(ctr).ParameterName = CStr(ctr)
                DBParameters(ctr).Value = RecordIDList(ctr)

                ' Trace with three IDs: "Where T_KnowHow_RecordID = @0 or T_KnowHow_RecordID = @1
                ' or T_KnowHow_RecordID = @2".
                If ctr = 0 Then
                    sWhere = "Where T_KnowHow_RecordID = @" & DBParameters(ctr).ParameterName & " "
                Else
                    sWhere = sWhere & " or T_KnowHow_RecordID = @" & DBParameters(ctr).ParameterName & " "

                End If

            Next

            DBCommand.CommandText = "SELECT * From T_KnowHow  " & sWhere & " "

            For ctr = 0 To DBParameters.GetUpperBound(0)
                DBCommand.Parameters.Add(DBParameters(ctr))
            Next

            ' The query has no Order By, so rows need not come back in the order of RecordIDList.
            ' The caller owns and must close the open reader.
            DBDataReader = DBCommand.ExecuteReader()

            Return True

        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetRecords", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function 'DB_GetRecords

    ''' <summary>
    ''' Get all links for the current record
    ''' </summary>
    ''' <param name="guidRecordID"></param>
    ''' <param name="DBDataReaderLinks"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DB_GetLinksOfThisRecord(ByVal guidRecordID As Guid, _
                                             ByRef DBDataReaderLinks As DbDataReader) As Boolean

        Dim DBCommand As DbCommand
        Dim DBParameters() As DbParameter
        Dim ctr As Integer

        Try

            DBCommand = GetNewDBCommand()
            DBCommand.Connection = DBConn

            ReDim DBParameters(0)

            For ctr = 0 To DBParameters.GetUpperBound(0)
                DBParameters(ctr) = GetNewDBParameter()
                DBParameters(ctr).ParameterName = CStr(ctr)
            Next

            DBParameters(0).Value = guidRecordID

            ' Returns every link row of the record, sorted by link name.
            DBCommand.CommandText = "SELECT * From T_Link" & _
                                    " Where T_Link_RecordID = @" & DBParameters(0).ParameterName & _
                                    " Order by T_Link_Name"

            For ctr = 0 To DBParameters.GetUpperBound(0)
                DBCommand.Parameters.Add(DBParameters(ctr))
            Next

            ' The reader is returned open through the ByRef argument for the caller to read and
            ' close.
            DBDataReaderLinks = DBCommand.ExecuteReader()
            Return True

        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_GetLinksOfThisRecord", "", True, m_ILogError, ex)
            Return False
        End Try

    End Function 'DB_GetLinksOfThisRecord

#End Region 'Database

End Class 'clsDBBaseImpl
End Namespace
