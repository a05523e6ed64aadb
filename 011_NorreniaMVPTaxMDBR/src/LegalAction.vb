''' <summary>
''' Represents one legal-action record for a property and loads the legal actions for a property and
''' tax year. Every value lives in the keyed property collection inherited from Base: the
''' constructor registers each key with a typed default, and each accessor reads or writes that same
''' entry, marking HasChanged only when the value actually differs. getInfo resolves the effective
''' tax year through goCalendar, opens a context on goTranConnect and fetches rows for this object's
''' PropertyId. It then unpacks each row into a new LegalAction held in colLegalAction, keyed by
''' that record's Id. getLegalActionInfo runs the same lookup for an explicit property id and hands
''' back the raw DataTable instead.
''' </summary>
Public Class LegalAction
	Inherits Base

	''' <summary>
	''' Holds the results of getInfo. Both load methods replace it with an empty collection before
	''' anything else, so earlier results are gone even when the lookup then fails.
	''' </summary>
	Private mcolLegalAction As Collection
	''' <summary>
	''' Placeholder default for every date property. It reads as 1 January 1910 whether the culture
	''' puts month or day first.
	''' </summary>
	Const sNULLDATE As String = "1/1/1910"

	'-----------GENERIC------------------------
	' Standard Constructor
	Public Sub New()
		msOBJECTNAME = "LegalAction"
		'add below the "base" personal properties that will be used
		'for lookup purposes
		msEffectiveDating = "TaxYear"

		' The first argument is the key every accessor below reads. A rename must change both
		' places, and the spelling must match exactly. The second argument fixes the default and
		' type: 0 for integers, "" for strings and the placeholder date for dates.
		InitializeProperty("begTaxYear", 0, "mbegTaxYear")
		InitializeProperty("endTaxYear", 0, "mendTaxYear")
		' The key is "Id" even though the accessor is LegalActionId; getInfo also reads Id to key
		' the loaded collection.
		InitializeProperty("Id", 0, "mpers_legalActionId")
		InitializeProperty("PropertyId", 0, "mpropertyId")
		InitializeProperty("Pct_Status", 0, "PCT_STATUS")
		InitializeProperty("Pct_Trial_Cnt", 0, "PCT_TRIAL_CNT")
		InitializeProperty("Pct_Lawrvw_Cnt", 0, "PCT_LAWRVW_CNT")
		InitializeProperty("Pct_Filed_Date", CDate(sNULLDATE), "PCT_FILED_DATE")
		InitializeProperty("Pct_Trial_Date", CDate(sNULLDATE), "PCT_TRIAL_DATE")
		InitializeProperty("Pct_Judgt_Date", CDate(sNULLDATE), "PCT_JUDGT_DATE")
		InitializeProperty("Pct_Law_Rvw_Date", CDate(sNULLDATE), "PCT_LAW_RVW_DATE")
		InitializeProperty("Pct_Sup_Date", CDate(sNULLDATE), "PCT_SUP_DATE")
		InitializeProperty("Pct_Case_No", "", "PCT_CASE_NO")
		InitializeProperty("Pct_RL1", "", "PCT_RL1")
		InitializeProperty("Pct_RL2", "", "PCT_RL2")
		InitializeProperty("FLG_AGREEMENT", "", "MFLG_AGREEMENT")
		InitializeProperty("FLG_NOTELIGIBLEFORSUIT", "", "MFLG_NOTELIGIBLEFORSUIT")
		InitializeProperty("FLG_BANKRUPTCY", "", "MFLG_BANKRUPTCY")
		InitializeProperty("TaxYear", 0, "mTaxYear")
		InitializeProperty("FLG_MOVED_UNKNOWN", "", "MFLG_MOVED_UNKNOWN")
		InitializeProperty("FLG_IMPROPER_SERVICE", "", "MFLG_IMPROPER_SERVICE")
		InitializeProperty("FLG_SERVED", "", "MFLG_SERVED")
		InitializeProperty("FLG_LIQUOR_LICENSE", "", "MFLG_LIQUOR_LICENSE")
		InitializeProperty("FBLN_DATE", CDate(sNULLDATE), "MFBLN_DATE")
		InitializeProperty("FLG_CONTESTED", "", "MFLG_CONTESTED")
		InitializeProperty("FLG_UNCOLLECTIBLE", "", "MFLG_UNCOLLECTIBLE")
	End Sub
	''' <summary>
	''' Exposes the collection itself. A value assigned here survives only until the next getInfo or
	''' getLegalActionInfo call resets it.
	''' </summary>
	Public Property colLegalAction() As Collection
		Get
			colLegalAction = mcolLegalAction
		End Get
		Set(ByVal Value As Collection)
			mcolLegalAction = Value
		End Set
	End Property
	' Define NEW Properties
	Public Property [LegalActionId]() As Integer
		Get
			LegalActionId = mColProperties.Item("Id")
		End Get
		Set(ByVal Value As Integer)
			' Every setter follows this pattern. Assigning the stored value again leaves
			' HasChanged untouched, and nothing in this class ever sets it back to False.
			If mColProperties.Item("Id") <> Value Then
				HasChanged = True
				mColProperties.Item("Id") = Value
			End If
		End Set
	End Property
	Public Property [PropertyId]() As Integer
		Get
			PropertyId = mColProperties.Item("PropertyId")
		End Get
		Set(ByVal Value As Integer)
			If mColProperties.Item("PropertyId") <> Value Then
				HasChanged = True
				mColProperties.Item("PropertyId") = Value
			End If
		End Set
	End Property
	Public Property [Pct_Status]() As Integer
		Get
			Pct_Status = mColProperties.Item("Pct_Status")
		End Get
		Set(ByVal Value As Integer)
			If mColProperties.Item("Pct_Status") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_Status") = Value
			End If
		End Set
	End Property
	Public Property [Pct_Trial_Cnt]() As Integer
		Get
			Pct_Trial_Cnt = mColProperties.Item("Pct_Trial_Cnt")
		End Get
		Set(ByVal Value As Integer)
			If mColProperties.Item("Pct_Trial_Cnt") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_Trial_Cnt") = Value
			End If
		End Set
	End Property
	Public Property [Pct_Lawrvw_Cnt]() As Integer
		Get
			Pct_Lawrvw_Cnt = mColProperties.Item("Pct_Lawrvw_Cnt")
		End Get
		Set(ByVal Value As Integer)
			If mColProperties.Item("Pct_Lawrvw_Cnt") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_Lawrvw_Cnt") = Value
			End If
		End Set
	End Property

	Public Property [Pct_Filed_Date]() As Date
		Get
			Pct_Filed_Date = mColProperties.Item("Pct_Filed_Date")
		End Get
		Set(ByVal Value As Date)
			' Date setters compare against the stored date, so assigning the placeholder to a
			' property still at its default does not flag a change.
			If mColProperties.Item("Pct_Filed_Date") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_Filed_Date") = Value
			End If
		End Set
	End Property

	Public Property [Pct_Trial_Date]() As Date
		Get
			Pct_Trial_Date = mColProperties.Item("Pct_Trial_Date")
		End Get
		Set(ByVal Value As Date)
			If mColProperties.Item("Pct_Trial_Date") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_Trial_Date") = Value
			End If
		End Set
	End Property
	Public Property [Pct_Judgt_Date]() As Date
		Get
			Pct_Judgt_Date = mColProperties.Item("Pct_Judgt_Date")
		End Get
		Set(ByVal Value As Date)
			If mColProperties.Item("Pct_Judgt_Date") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_Judgt_Date") = Value
			End If
		End Set
	End Property
	Public Property [Pct_Law_Rvw_Date]() As Date
		Get
			Pct_Law_Rvw_Date = mColProperties.Item("Pct_Law_Rvw_Date")
		End Get
		Set(ByVal Value As Date)
			If mColProperties.Item("Pct_Law_Rvw_Date") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_Law_Rvw_Date") = Value
			End If
		End Set
	End Property
	Public Property [Pct_Sup_Date]() As Date
		Get
			Pct_Sup_Date = mColProperties.Item("Pct_Sup_Date")
		End Get
		Set(ByVal Value As Date)
			If mColProperties.Item("Pct_Sup_Date") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_Sup_Date") = Value
			End If
		End Set
	End Property
	Public Property [Pct_Case_No]() As String
		Get
			Pct_Case_No = mColProperties.Item("Pct_Case_No")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("Pct_Case_No") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_Case_No") = Value
			End If
		End Set
	End Property
	Public Property [Pct_RL1]() As String
		Get
			Pct_RL1 = mColProperties.Item("Pct_RL1")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("Pct_RL1") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_RL1") = Value
			End If
		End Set
	End Property
	Public Property [Pct_RL2]() As String
		Get
			Pct_RL2 = mColProperties.Item("Pct_RL2")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("Pct_RL2") <> Value Then
				HasChanged = True
				mColProperties.Item("Pct_RL2") = Value
			End If
		End Set
	End Property
	Public Property [FLG_AGREEMENT]() As String
		Get
			FLG_AGREEMENT = mColProperties.Item("FLG_AGREEMENT")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("FLG_AGREEMENT") <> Value Then
				HasChanged = True
				mColProperties.Item("FLG_AGREEMENT") = Value
			End If
		End Set
	End Property
	Public Property [FLG_NOTELIGIBLEFORSUIT]() As String
		Get
			FLG_NOTELIGIBLEFORSUIT = mColProperties.Item("FLG_NOTELIGIBLEFORSUIT")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("FLG_NOTELIGIBLEFORSUIT") <> Value Then
				HasChanged = True
				mColProperties.Item("FLG_NOTELIGIBLEFORSUIT") = Value
			End If
		End Set
	End Property
	Public Property [FLG_BANKRUPTCY]() As String
		Get
			FLG_BANKRUPTCY = mColProperties.Item("FLG_BANKRUPTCY")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("FLG_BANKRUPTCY") <> Value Then
				HasChanged = True
				mColProperties.Item("FLG_BANKRUPTCY") = Value
			End If
		End Set
	End Property
	''' <summary>
	''' TaxYear is the property named in msEffectiveDating by the constructor.
	''' </summary>
	Public Property [TaxYear]() As Integer
		Get
			TaxYear = mColProperties.Item("TaxYear")
		End Get
		Set(ByVal Value As Integer)
			If mColProperties.Item("TaxYear") <> Value Then
				HasChanged = True
				mColProperties.Item("TaxYear") = Value
			End If
		End Set
	End Property
	Public Property [FLG_MOVED_UNKNOWN]() As String
		Get
			FLG_MOVED_UNKNOWN = mColProperties.Item("FLG_MOVED_UNKNOWN")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("FLG_MOVED_UNKNOWN") <> Value Then
				HasChanged = True
				mColProperties.Item("FLG_MOVED_UNKNOWN") = Value
			End If
		End Set
	End Property
	Public Property [FLG_IMPROPER_SERVICE]() As String
		Get
			FLG_IMPROPER_SERVICE = mColProperties.Item("FLG_IMPROPER_SERVICE")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("FLG_IMPROPER_SERVICE") <> Value Then
				HasChanged = True
				mColProperties.Item("FLG_IMPROPER_SERVICE") = Value
			End If
		End Set
	End Property
	Public Property [FLG_SERVED]() As String
		Get
			FLG_SERVED = mColProperties.Item("FLG_SERVED")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("FLG_SERVED") <> Value Then
				HasChanged = True
				mColProperties.Item("FLG_SERVED") = Value
			End If
		End Set
	End Property
	Public Property [FLG_LIQUOR_LICENSE]() As String
		Get
			FLG_LIQUOR_LICENSE = mColProperties.Item("FLG_LIQUOR_LICENSE")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("FLG_LIQUOR_LICENSE") <> Value Then
				HasChanged = True
				mColProperties.Item("FLG_LIQUOR_LICENSE") = Value
			End If
		End Set
	End Property
	Public Property [FBLN_DATE]() As Date
		Get
			FBLN_DATE = mColProperties.Item("FBLN_DATE")
		End Get
		Set(ByVal Value As Date)
			If mColProperties.Item("FBLN_DATE") <> Value Then
				HasChanged = True
				mColProperties.Item("FBLN_DATE") = Value
			End If
		End Set
	End Property
	Public Property [FLG_CONTESTED]() As String
		Get
			FLG_CONTESTED = mColProperties.Item("FLG_CONTESTED")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("FLG_CONTESTED") <> Value Then
				HasChanged = True
				mColProperties.Item("FLG_CONTESTED") = Value
			End If
		End Set
	End Property
	Public Property [FLG_UNCOLLECTIBLE]() As String
		Get
			FLG_UNCOLLECTIBLE = mColProperties.Item("FLG_UNCOLLECTIBLE")
		End Get
		Set(ByVal Value As String)
			If mColProperties.Item("FLG_UNCOLLECTIBLE") <> Value Then
				HasChanged = True
				mColProperties.Item("FLG_UNCOLLECTIBLE") = Value
			End If
		End Set
	End Property

	''' <summary>
	''' Returns False when the effective year, the context or the fetch fails, or when an exception
	''' is raised. Otherwise it returns True, even with zero rows. Error number and text come back
	''' through lErrNo and sErrDescr.
	''' </summary>
	Public Function getInfo(ByVal iTaxYear As Integer, Optional ByRef lErrNo As Integer = 0, Optional ByRef sErrDescr As String = "") As Boolean
		Dim dt As DataTable
		Dim objBase As LegalAction
		Dim effTaxYear As Integer
		Dim sPropertyFilter(,) As String

		Try
			getInfo = False

			mcolLegalAction = New Collection

			' Fails before any database work, leaving colLegalAction empty and getInfo False.
			If Not goCalendar.effTaxYearByTaxYear(iTaxYear, effTaxYear, lErrNo, sErrDescr) Then Exit Function
			If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
				' Uses this object's PropertyId, so it must be set before the call. dt and
				' sPropertyFilter are read only after this returns True.
				If goTranConnect.tran.getLegalActionByPropertyId(PropertyId, iTaxYear, effTaxYear, sPropertyFilter, dt, lErrNo, sErrDescr) Then
					Dim l As Integer
					For l = 0 To dt.Rows.Count - 1
						objBase = New LegalAction
						' Each row goes into a fresh LegalAction, along with the same filter and
						' its row index. A row that Unpack rejects is skipped silently, and the
						' loop continues.
						If Unpack(objBase, sPropertyFilter, dt.Rows(l), l, lErrNo, sErrDescr) Then
							' The key is the Id as text, so Id 42 becomes "42". A second row with
							' the same Id makes Collection.Add throw. The catch then returns False
							' with only the earlier rows kept.
							mcolLegalAction.Add(objBase, CStr(objBase.Id))
						End If
					Next l
					' Reached whenever the fetch succeeds, including when every row was rejected
					' or there were none.
					getInfo = True
				End If
			End If
		Catch ex As Exception
			' getInfo stays False, as set on entry. Whether lErrNo and sErrDescr are filled
			' depends on ErrHandle.
			ErrHandle(ex)
		Finally
		End Try
	End Function 'getInfo
	''' <summary>
	''' Returns True only when the fetch succeeds and yields at least one row. This is stricter than
	''' getInfo, which reports success on an empty result.
	''' </summary>
	Public Function getLegalActionInfo(ByVal iTaxYear As Integer, _
			ByVal iPropertyId As Integer, _
			ByRef dtTable As DataTable, _
			Optional ByRef lErrNo As Integer = 0, _
			Optional ByRef sErrDescr As String = "") As Boolean

		Dim effTaxYear As Integer
		Dim sPropertyFilter(,) As String

		' Assigned before the Try, so an early exit hands the caller an empty table rather than
		' whatever it passed in.
		dtTable = New DataTable
		Try
			getLegalActionInfo = False

			' Empties any collection loaded by getInfo, and this method never refills it.
			mcolLegalAction = New Collection

			If Not goCalendar.effTaxYearByTaxYear(iTaxYear, effTaxYear, lErrNo, sErrDescr) Then Exit Function
			If goTranConnect.setContext(False, lErrNo, sErrDescr) Then
				' Uses the iPropertyId argument, not the PropertyId property, so this works
				' without setting up the object first.
				If goTranConnect.tran.getLegalActionByPropertyId(iPropertyId, iTaxYear, effTaxYear, sPropertyFilter, dtTable, lErrNo, sErrDescr) Then
					' A successful fetch with no rows still returns False; callers must check
					' lErrNo to tell that apart from an error.
					If dtTable.Rows.Count > 0 Then
						getLegalActionInfo = True
					End If
				End If
			End If
		Catch ex As Exception
			' The function result stays False, as set at the start of the Try, and dtTable keeps
			' whatever it held when the exception was raised.
			ErrHandle(ex)
		Finally
		End Try
	End Function 'getLegalActionInfo

End Class  'LegalAction
