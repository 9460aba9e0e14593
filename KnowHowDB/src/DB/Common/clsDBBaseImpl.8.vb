' Maps one row of a DbDataReader onto the in-memory know-how and link models, turning each DBNull
' into a fixed default so callers do not receive database nulls. The three item readers differ
' only in which T_KnowHow_ columns they expect: the full set, a search-result subset, and a
' narrower subset. Each reader expects the caller to have already advanced the reader to a row,
' and fills the passed model in place. Success returns True; a failure is logged through
' clsLogError with m_ILogError and returned as False instead of being thrown.
#Region "Imports"

Imports KnowHowDB.Model.DB

Imports KnowHowDB.Interface.DB
Imports System.Data.SqlTypes
Imports System.Data.OleDb

Imports ch.daltador.utils.Log.Error
Imports System.Data.Common
Imports ch.daltador.utils.Misc.clsMisc
Imports KnowHowDB.DB.Common

#End Region

Namespace DB.Common
Partial Public MustInherit Class clsDBBaseImpl
	Implements IDBData
	Implements IDBSystem

	'************************************************
	' ERROR object
	'************************************************

#Region "Read KnowHow Item"

	''' <summary>
	''' Copies every T_KnowHow_ column of the current row into KnowHowItem. All reads share one Try,
	''' so the first column that is absent from the query or fails to convert stops the copy. Fields
	''' assigned before it keep their new values and the rest keep what the object already held; the
	''' error is then logged and False returned. The query feeding this method must therefore select
	''' every column named below.
	''' </summary>
	Private Function ReadKnowHowItem_AllValues(ByRef DBDataReader As DbDataReader, ByRef KnowHowItem As modKnowHowItem) As Boolean
		Try
			' Declared but never assigned, so it holds the Guid default; it is used for every NULL
			' id column below.
			Dim emptyGuid As System.Guid

			If DBDataReader("T_KnowHow_RecordID") Is DBNull.Value Then
				KnowHowItem.RecordID = emptyGuid
			Else
				' The Object returned by the indexer is converted to the property type on
				' assignment; a column of another type raises an exception that ends in the Catch
				' below.
				KnowHowItem.RecordID = DBDataReader("T_KnowHow_RecordID")
			End If
			If DBDataReader("T_KnowHow_CategoryID") Is DBNull.Value Then
				KnowHowItem.CategoryID = emptyGuid
			Else
				KnowHowItem.CategoryID = DBDataReader("T_KnowHow_CategoryID")
			End If
			If DBDataReader("T_KnowHow_LinkRecordID") Is DBNull.Value Then
				KnowHowItem.LinkRecordID = emptyGuid
			Else
				KnowHowItem.LinkRecordID = DBDataReader("T_KnowHow_LinkRecordID")
			End If
			If DBDataReader("T_KnowHow_RecordType") Is DBNull.Value Then
				KnowHowItem.RecordType = ""
			Else
				KnowHowItem.RecordType = DBDataReader("T_KnowHow_RecordType")
			End If
			If DBDataReader("T_KnowHow_FullPath") Is DBNull.Value Then
				KnowHowItem.FullPath = ""
			Else
				KnowHowItem.FullPath = DBDataReader("T_KnowHow_FullPath")
			End If
			If DBDataReader("T_KnowHow_Title") Is DBNull.Value Then
				KnowHowItem.Title = ""
			Else
				KnowHowItem.Title = DBDataReader("T_KnowHow_Title")
			End If
			If DBDataReader("T_KnowHow_Divers") Is DBNull.Value Then
				KnowHowItem.Divers = ""
			Else
				KnowHowItem.Divers = DBDataReader("T_KnowHow_Divers")
			End If
			If DBDataReader("T_KnowHow_DiversJustText") Is DBNull.Value Then
				KnowHowItem.DiversJustText = ""
			Else
				KnowHowItem.DiversJustText = DBDataReader("T_KnowHow_DiversJustText")
			End If
			If DBDataReader("T_KnowHow_UserID") Is DBNull.Value Then
				KnowHowItem.UserID = emptyGuid
			Else
				KnowHowItem.UserID = DBDataReader("T_KnowHow_UserID")
			End If
			If DBDataReader("T_KnowHow_UserName") Is DBNull.Value Then
				KnowHowItem.UserName = ""
			Else
				KnowHowItem.UserName = DBDataReader("T_KnowHow_UserName")
			End If

			If DBDataReader("T_KnowHow_LockingDate") Is DBNull.Value Then
				' A NULL date becomes Nothing, the default of the property's type, as for
				' InsertDate and ModDate below.
				KnowHowItem.LockingDate = Nothing
			Else
				KnowHowItem.LockingDate = DBDataReader("T_KnowHow_LockingDate")
			End If

			If DBDataReader("T_KnowHow_LockingUserID") Is DBNull.Value Then
				KnowHowItem.LockingUserID = emptyGuid
			Else
				KnowHowItem.LockingUserID = DBDataReader("T_KnowHow_LockingUserID")
			End If
			If DBDataReader("T_KnowHow_LockingUserName") Is DBNull.Value Then
				KnowHowItem.LockingUserName = ""
			Else
				KnowHowItem.LockingUserName = DBDataReader("T_KnowHow_LockingUserName")
			End If

			If DBDataReader("T_KnowHow_MovingLockingDate") Is DBNull.Value Then
				KnowHowItem.MovingLockingDate = Nothing
			Else
				KnowHowItem.MovingLockingDate = DBDataReader("T_KnowHow_MovingLockingDate")
			End If

			If DBDataReader("T_KnowHow_MovingLockingUserID") Is DBNull.Value Then
				KnowHowItem.MovingLockingUserID = emptyGuid
			Else
				KnowHowItem.MovingLockingUserID = DBDataReader("T_KnowHow_MovingLockingUserID")
			End If
			If DBDataReader("T_KnowHow_MovingLockingUserName") Is DBNull.Value Then
				KnowHowItem.MovingLockingUserName = ""
			Else
				KnowHowItem.MovingLockingUserName = DBDataReader("T_KnowHow_MovingLockingUserName")
			End If

			If DBDataReader("T_KnowHow_RecordPassword") Is DBNull.Value Then
				KnowHowItem.RecordPassword = ""
			Else
				KnowHowItem.RecordPassword = DBDataReader("T_KnowHow_RecordPassword")
			End If
			If DBDataReader("T_KnowHow_SpecialText") Is DBNull.Value Then
				KnowHowItem.SpecialText = ""
			Else
				KnowHowItem.SpecialText = DBDataReader("T_KnowHow_SpecialText")
			End If
			If DBDataReader("T_KnowHow_InsertDate") Is DBNull.Value Then
				KnowHowItem.InsertDate = Nothing
			Else
				KnowHowItem.InsertDate = DBDataReader("T_KnowHow_InsertDate")
			End If

			If DBDataReader("T_KnowHow_ModByUserID") Is DBNull.Value Then
				KnowHowItem.ModByUserID = emptyGuid
			Else
				KnowHowItem.ModByUserID = DBDataReader("T_KnowHow_ModByUserID")
			End If
			If DBDataReader("T_KnowHow_ModByUserName") Is DBNull.Value Then
				KnowHowItem.ModByUserName = ""
			Else
				KnowHowItem.ModByUserName = DBDataReader("T_KnowHow_ModByUserName")
			End If
			If DBDataReader("T_KnowHow_ModDate") Is DBNull.Value Then
				KnowHowItem.ModDate = Nothing
			Else
				KnowHowItem.ModDate = DBDataReader("T_KnowHow_ModDate")
			End If
			' NULL flags get fixed defaults: a record counts as not deleted here and, just below,
			' as inherited.
			If DBDataReader("T_KnowHow_RecordIsDeleted") Is DBNull.Value Then
				KnowHowItem.RecordIsDeleted = False
			Else
				KnowHowItem.RecordIsDeleted = DBDataReader("T_KnowHow_RecordIsDeleted")
			End If
			If DBDataReader("T_KnowHow_Inherited") Is DBNull.Value Then
				KnowHowItem.Inherited = True
			Else
				KnowHowItem.Inherited = DBDataReader("T_KnowHow_Inherited")
			End If
			' A NULL order becomes -1; ReadKnowHowItem_SearchResults applies the same rule, so
			' both paths give the same value for a missing order.
			If DBDataReader("T_KnowHow_Order") Is DBNull.Value Then
				KnowHowItem.Order = -1
			Else
				KnowHowItem.Order = DBDataReader("T_KnowHow_Order")
			End If

			' Both NULL and a stored 0 end as 100. For example, a row holding 0 gives 100 and a
			' row holding 75 keeps 75. Any other value, including negatives or values above 100,
			' passes through unchanged.
			If DBDataReader("T_KnowHow_ViewPercentage") Is DBNull.Value Then
				KnowHowItem.ViewPercentage = 100
			Else
				KnowHowItem.ViewPercentage = DBDataReader("T_KnowHow_ViewPercentage")
				If KnowHowItem.ViewPercentage = 0 Then KnowHowItem.ViewPercentage = 100
			End If

			Return True
		Catch ex As System.Exception
			' The error is logged under this method's name, and the fields already written to
			' KnowHowItem are not rolled back.
			Call clsLogError.ErrorOccured("clsDBBaseImpl", "ReadKnowHowItem_AllValues", "", True, m_ILogError, ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Fills only the fields a search listing needs: ids, type, path, title, plain text, author and
	''' modifier names, dates, deleted flag and order. Columns not read here, such as Divers,
	''' LinkRecordID, UserID or the locking fields, keep the values the object already had. A caller
	''' that reuses one item across rows may therefore see values from an earlier row in those
	''' fields.
	''' </summary>
	Private Function ReadKnowHowItem_SearchResults(ByRef DBDataReader As DbDataReader, ByRef KnowHowItem As modKnowHowItem) As Boolean
		Try
			Dim emptyGuid As System.Guid

			If DBDataReader("T_KnowHow_RecordID") Is DBNull.Value Then
				KnowHowItem.RecordID = emptyGuid
			Else
				KnowHowItem.RecordID = DBDataReader("T_KnowHow_RecordID")
			End If
			If DBDataReader("T_KnowHow_CategoryID") Is DBNull.Value Then
				KnowHowItem.CategoryID = emptyGuid
			Else
				KnowHowItem.CategoryID = DBDataReader("T_KnowHow_CategoryID")
			End If

			If DBDataReader("T_KnowHow_RecordType") Is DBNull.Value Then
				KnowHowItem.RecordType = ""
			Else
				KnowHowItem.RecordType = DBDataReader("T_KnowHow_RecordType")
			End If
			If DBDataReader("T_KnowHow_FullPath") Is DBNull.Value Then
				KnowHowItem.FullPath = ""
			Else
				KnowHowItem.FullPath = DBDataReader("T_KnowHow_FullPath")
			End If
			If DBDataReader("T_KnowHow_Title") Is DBNull.Value Then
				KnowHowItem.Title = ""
			Else
				KnowHowItem.Title = DBDataReader("T_KnowHow_Title")
			End If

			' Only the plain-text column is read; Divers itself need not be in the result set.
			If DBDataReader("T_KnowHow_DiversJustText") Is DBNull.Value Then
				KnowHowItem.DiversJustText = ""
			Else
				KnowHowItem.DiversJustText = DBDataReader("T_KnowHow_DiversJustText")
			End If

			If DBDataReader("T_KnowHow_UserName") Is DBNull.Value Then
				KnowHowItem.UserName = ""
			Else
				KnowHowItem.UserName = DBDataReader("T_KnowHow_UserName")
			End If

			If DBDataReader("T_KnowHow_InsertDate") Is DBNull.Value Then
				KnowHowItem.InsertDate = Nothing
			Else
				KnowHowItem.InsertDate = DBDataReader("T_KnowHow_InsertDate")
			End If

			If DBDataReader("T_KnowHow_ModByUserName") Is DBNull.Value Then
				KnowHowItem.ModByUserName = ""
			Else
				KnowHowItem.ModByUserName = DBDataReader("T_KnowHow_ModByUserName")
			End If
			If DBDataReader("T_KnowHow_ModDate") Is DBNull.Value Then
				KnowHowItem.ModDate = Nothing
			Else
				KnowHowItem.ModDate = DBDataReader("T_KnowHow_ModDate")
			End If
			If DBDataReader("T_KnowHow_RecordIsDeleted") Is DBNull.Value Then
				KnowHowItem.RecordIsDeleted = False
			Else
				KnowHowItem.RecordIsDeleted = DBDataReader("T_KnowHow_RecordIsDeleted")
			End If
			' Same -1 default as in ReadKnowHowItem_AllValues.
			If DBDataReader("T_KnowHow_Order") Is DBNull.Value Then
				KnowHowItem.Order = -1
			Else
				KnowHowItem.Order = DBDataReader("T_KnowHow_Order")
			End If

			Return True
		Catch ex As System.Exception
			Call clsLogError.ErrorOccured("clsDBBaseImpl", "ReadKnowHowItem_SearchResults", "", True, m_ILogError, ex)
			Return False
		End Try
	End Function


	''' <summary>
	''' Narrower than the search reader, because it also skips DiversJustText and Order. It fits a
	''' query that selects only id, category, type, path, title, author, dates and deleted columns.
	''' Order and every other unread field keep their previous values.
	''' </summary>
	Private Function ReadKnowHowItem2(ByRef DBDataReader As DbDataReader, ByRef KnowHowItem As modKnowHowItem) As Boolean
		Try
			Dim emptyGuid As System.Guid

			If DBDataReader("T_KnowHow_RecordID") Is DBNull.Value Then
				KnowHowItem.RecordID = emptyGuid
			Else
				KnowHowItem.RecordID = DBDataReader("T_KnowHow_RecordID")
			End If
			If DBDataReader("T_KnowHow_CategoryID") Is DBNull.Value Then
				KnowHowItem.CategoryID = emptyGuid
			Else
				KnowHowItem.CategoryID = DBDataReader("T_KnowHow_CategoryID")
			End If

			If DBDataReader("T_KnowHow_RecordType") Is DBNull.Value Then
				KnowHowItem.RecordType = ""
			Else
				KnowHowItem.RecordType = DBDataReader("T_KnowHow_RecordType")
			End If
			If DBDataReader("T_KnowHow_FullPath") Is DBNull.Value Then
				KnowHowItem.FullPath = ""
			Else
				KnowHowItem.FullPath = DBDataReader("T_KnowHow_FullPath")
			End If
			If DBDataReader("T_KnowHow_Title") Is DBNull.Value Then
				KnowHowItem.Title = ""
			Else
				KnowHowItem.Title = DBDataReader("T_KnowHow_Title")
			End If

			If DBDataReader("T_KnowHow_UserName") Is DBNull.Value Then
				KnowHowItem.UserName = ""
			Else
				KnowHowItem.UserName = DBDataReader("T_KnowHow_UserName")
			End If

			If DBDataReader("T_KnowHow_InsertDate") Is DBNull.Value Then
				KnowHowItem.InsertDate = Nothing
			Else
				KnowHowItem.InsertDate = DBDataReader("T_KnowHow_InsertDate")
			End If

			If DBDataReader("T_KnowHow_ModByUserName") Is DBNull.Value Then
				KnowHowItem.ModByUserName = ""
			Else
				KnowHowItem.ModByUserName = DBDataReader("T_KnowHow_ModByUserName")
			End If
			If DBDataReader("T_KnowHow_ModDate") Is DBNull.Value Then
				KnowHowItem.ModDate = Nothing
			Else
				KnowHowItem.ModDate = DBDataReader("T_KnowHow_ModDate")
			End If
			If DBDataReader("T_KnowHow_RecordIsDeleted") Is DBNull.Value Then
				KnowHowItem.RecordIsDeleted = False
			Else
				KnowHowItem.RecordIsDeleted = DBDataReader("T_KnowHow_RecordIsDeleted")
			End If

			Return True
		Catch ex As System.Exception
			' Logs under the name ReadKnowHowItem, then reports the failure as False.
			Call clsLogError.ErrorOccured("clsDBBaseImpl", "ReadKnowHowItem", "", True, m_ILogError, ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Copies the T_Link_ columns of the current row into Link. Unlike the item readers, each
	''' column has its own Try with an empty Catch. A column that is missing from the query or
	''' cannot be converted is skipped without notice, and that field keeps its previous value. The
	''' remaining columns are still read.
	''' </summary>
	Private Function ReadKnowHowItemLink(ByRef DBDataReaderLinks As DbDataReader, ByRef Link As modLinks) As Boolean
		Try
			Dim emptyGuid As System.Guid
			Try
				If DBDataReaderLinks("T_Link_RecordType") Is DBNull.Value Then
					Link.RecordType = ""
				Else
					Link.RecordType = DBDataReaderLinks("T_Link_RecordType")
				End If
			Catch ex As Exception
			End Try

			Try
				If DBDataReaderLinks("T_Link_LinkID") Is DBNull.Value Then
					' NULL ids use Guid.Empty directly here, which equals the default Guid the
					' item readers assign.
					Link.LinkID = System.Guid.Empty
				Else
					Link.LinkID = DBDataReaderLinks("T_Link_LinkID")
				End If
			Catch ex As Exception
			End Try

			Try
				If DBDataReaderLinks("T_Link_Name") Is DBNull.Value Then
					Link.LinkName = ""
				Else
					Link.LinkName = DBDataReaderLinks("T_Link_Name")
				End If
			Catch ex As Exception
			End Try

			Try
				If DBDataReaderLinks("T_Link_Location") Is DBNull.Value Then
					Link.Location = ""
				Else
					Link.Location = DBDataReaderLinks("T_Link_Location")
				End If
			Catch ex As Exception
			End Try

			Try
				If DBDataReaderLinks("T_Link_LinkToRecordID") Is DBNull.Value Then
					Link.LinkToRecordID = System.Guid.Empty
				Else
					Link.LinkToRecordID = DBDataReaderLinks("T_Link_LinkToRecordID")
				End If
			Catch ex As Exception
			End Try

			Try
				If DBDataReaderLinks("T_Link_Description") Is DBNull.Value Then
					Link.Description = ""
				Else
					Link.Description = DBDataReaderLinks("T_Link_Description")
				End If
			Catch ex As Exception
			End Try

			Try
				If DBDataReaderLinks("T_Link_Number") Is DBNull.Value Then
					' NULL becomes 0 for both Number and TypeID below, so after the read a stored
					' 0 cannot be told apart from a NULL.
					Link.Number = 0
				Else
					Link.Number = DBDataReaderLinks("T_Link_Number")
				End If
			Catch ex As Exception
			End Try

			Try
				If DBDataReaderLinks("T_Link_TypeID") Is DBNull.Value Then
					Link.TypeID = 0
				Else
					Link.TypeID = DBDataReaderLinks("T_Link_TypeID")
				End If
			Catch ex As Exception
			End Try

			' Reached even when every column read failed, so True only means the method ran to the
			' end, not that Link was filled.
			Return True
		Catch ex As System.Exception
			Call clsLogError.ErrorOccured("clsDBBaseImpl", "ReadKnowHowLink", "", True, m_ILogError, ex)
			Return False
		End Try
	End Function

#End Region

End Class
End Namespace
