	Imports System.Configuration
	Imports System.IO
	Imports System.Text
	Imports System.Text.RegularExpressions
	Imports System.Windows.Forms

	''' <summary>
	''' Builds one DataSet per facility from a series of SQL queries and writes it to an XML file.
	''' It also supplies lookup tables for combo boxes. GetFacilityMaster drives the export; for
	''' each facility, GetFacilityFile calls a key builder and a query method for each output table
	''' in a fixed order, and uniqueness checks run afterwards. State carried across calls includes
	''' ReportYear, AirsID, FilePath, the NoEU message text and the blnHasEU flag, which GetEU sets
	''' and GetFacilityMaster reads.
	''' </summary>
	Public Class DataManager

#Region " Member Variables "
		Private strReportYear As String = ""
		Private strPreviousReportYear As String = ""
		Private strFaclWhereClause As String = ""
		Private strEUWhereClause As String = ""
		Private strAirsID As String = ""
		Private strFilePath As String = ""
		Private strIDInfoSrc As String = "ARMS_QUERY"
		''' <summary>
		''' Schema prefixes substituted for {0} and {1} in the FROM clauses. ARMS tables use
		''' strIDInfoSrcARMS, project permit data uses strIDInfoSrcPA, and related parties and their
		''' addresses use strIDInfoSrcComet.
		''' </summary>
		Private strIDInfoSrcARMS As String = "ARMS"
		Private strIDInfoSrcPA As String = "PA"
		Private strIDInfoSrcComet As String = "Comet"

		''' <summary>
		''' Raised by GetFacilityMaster when the facility query returns no table or no rows; the
		''' message text is the only payload.
		''' </summary>
		Public Event NoFacilitiesToDownload(ByVal Msg As String)
#End Region

#Region " Objects "
		''' <summary>
		''' Query helper. Every table in this class comes from its GetDTable(query, target DataSet,
		''' table name) method, and the result is assigned back over the target before the named
		''' table is read from it.
		''' </summary>
		Private oQm As QueryManager = New QueryManager
		''' <summary>
		''' Holds the DataSet built for the most recent facility. GetFacilityMaster overwrites it
		''' for each facility and returns it, so after a multi-facility run it holds only the last
		''' one.
		''' </summary>
		Private oDS As DataSet = New DataSet
#End Region

#Region " Informational variables "
		''' <summary>
		''' Accumulates one CRLF-terminated line for each facility skipped because it had no
		''' emission units; it is cleared at the start of every GetFacilityMaster call.
		''' </summary>
		Dim strNoEU As String = ""
		''' <summary>
		''' Set by GetEU after each EU query (False when the eu table is missing or empty).
		''' GetFacilityMaster reads it right after GetFacilityFile returns, so the two calls must
		''' stay in that order.
		''' </summary>
		Dim blnHasEU As Boolean = True
#End Region

#Region " Constructor "
		Public Sub New()
			oQm = New QueryManager
		End Sub
#End Region

#Region " Member Properties "
		''' <summary>
		''' The setter appends rather than replaces: assigning " Facility ID = X" twice leaves both
		''' lines in the text. Only writing strNoEU directly resets it.
		''' </summary>
		Public Property NoEU() As String
			Get
				Return strNoEU
			End Get
			Set(ByVal Value As String)
				strNoEU += Value
			End Set
		End Property
		''' <summary>
		''' Set by GetFacilityMaster. The query builders read it directly, so it must hold a numeric
		''' year before any facility query runs.
		''' </summary>
		Public Property ReportYear() As String
			Get
				Return Me.strReportYear
			End Get
			Set(ByVal Value As String)
				Me.strReportYear = Value
			End Set
		End Property

		''' <summary>
		''' Derived from ReportYear, not from a stored field: "2023" converts to 2023, minus 1 gives
		''' "2022". An empty or non-numeric ReportYear makes the conversion throw
		''' InvalidCastException, and so does any query builder that reads this property.
		''' </summary>
		Public ReadOnly Property PreviousReportYear() As String
			Get
				Return CType(CType(Me.strReportYear, Integer) - 1, String)
			End Get
		End Property

		Public Property FaclWhereClause() As String
			Get
				Return Me.strFaclWhereClause
			End Get
			Set(ByVal Value As String)
				Me.strFaclWhereClause = Value
			End Set
		End Property
		Public Property EUWhereClause() As String
			Get
				Return Me.strEUWhereClause
			End Get
			Set(ByVal Value As String)
				Me.strEUWhereClause = Value
			End Set
		End Property
		''' <summary>
		''' When a facility filter is given, an empty AirsID selects the two-argument list query in
		''' GetFacilityMaster and a non-empty one selects the one-argument overload.
		''' </summary>
		Public Property AirsID() As String
			Get
				Return Me.strAirsID
			End Get
			Set(ByVal Value As String)
				Me.strAirsID = Value
			End Set
		End Property
		''' <summary>
		''' Prefix concatenated directly with the airsid and the extension. No separator is added,
		''' so a folder path must already end with one.
		''' </summary>
		Public Property FilePath() As String
			Get
				Return Me.strFilePath
			End Get
			Set(ByVal Value As String)
				Me.strFilePath = Value
			End Set
		End Property
#End Region

#Region " Member Methods "
		''' <summary>
		''' Builds the lookup tables in one DataSet, one named table per GetDTable call, and appends
		''' synthetic rows that have no source record. Any failure is rethrown to the caller.
		''' </summary>
		Public Function GetComboTables() As DataSet
			' A local DataSet, separate from the oDS field; the field is not touched here.
			Dim oDS As New DataSet
			Try
				Dim strTbl As String = "County_LU"
				' Counties are listed only when an office is linked to them through the
				' office-county table. DISTINCT removes the repeats from counties shared by
				' several offices.
				oDS = Me.oQm.GetDTable("SELECT DISTINCT  bis_lib.county_codes.County_ID pk_id_County, bis_lib.county_codes.NAME nm_County " & _
				"FROM  bis_lib.county_codes , ARMS.ARMS_OFFICE_CODES aoc, ARMS.ARMS_OFFICE_COUNTY_CODES aocc " & _
				"WHERE   aoc.ARMS_OFFICE_ID = aocc.AOC_ARMS_OFFICE_ID AND bis_lib.county_codes.County_id = aocc.CC_COUNTY_ID ORDER BY bis_lib.county_codes.County_ID", _
				oDS, strTbl)


				strTbl = "EU_Class_LU"
				oDS = Me.oQm.GetDTable("SELECT DISTINCT DESCRIPTION nm_EU_Class, NULL dt_Added, NULL id_mod, NULL dt_mod, EU_CLASS_ID pk_id_EU_Class FROM ARMS.EU_CLASS_CODES WHERE EU_CLASS_ID <> 'E'", oDS, strTbl)
				' Columns follow the SELECT order above: nm_EU_Class(0), dt_Added(1), id_mod(2),
				' dt_mod(3), pk_id_EU_Class(4), so the key "B" goes into the last column. The
				' query excludes class 'E'; this row is added on top of the database classes.
				Dim oRowb As DataRow = oDS.Tables("EU_Class_LU").NewRow
				With oRowb
					.Item(0) = "Regulated and Unregulated"
					.Item(1) = ""
					.Item(2) = ""
					.Item(3) = ""
					.Item(4) = "B"
				End With
				oDS.Tables("EU_Class_LU").Rows.Add(oRowb)


				strTbl = "EU_Status_LU"
				oDS = Me.oQm.GetDTable("SELECT DISTINCT DESCRIPTION nm_Status, ARMS_STATUS_ID  pk_id_Status, NULL dt_Added, NULL id_mod, NULL dt_mod FROM ARMS.ARMS_STATUS_CODES ", oDS, strTbl)
				' Here the key is the second column (nm_Status(0), pk_id_Status(1)), so "B" is
				' written to Item(1), unlike the EU class row where it goes to Item(4).
				Dim oRow As DataRow = oDS.Tables("EU_Status_LU").NewRow
				With oRow
					.Item(0) = "ACTIVE OR CONSTRUCTION"
					.Item(1) = "B"
					.Item(2) = ""
					.Item(3) = ""
					.Item(4) = ""
				End With
				oDS.Tables("EU_Status_LU").Rows.Add(oRow)

				strTbl = "FAC_Status_LU"
				' Same query as EU_Status_LU, loaded into a separate table so each combo has its
				' own rows. The synthetic label differs only in letter case.
				oDS = Me.oQm.GetDTable("SELECT DISTINCT DESCRIPTION nm_Status, ARMS_STATUS_ID  pk_id_Status, NULL dt_Added, NULL id_mod, NULL dt_mod FROM ARMS.ARMS_STATUS_CODES ", oDS, strTbl)
				Dim oRow1 As DataRow = oDS.Tables("FAC_Status_LU").NewRow
				With oRow1
					.Item(0) = "ACTIVE or CONSTRUCTION"
					.Item(1) = "B"
					.Item(2) = ""
					.Item(3) = ""
					.Item(4) = ""
				End With
				oDS.Tables("FAC_Status_LU").Rows.Add(oRow1)

				strTbl = "Office"
				' Offices appear only if at least one county is mapped to them, mirroring the
				' county list above.
				oDS = Me.oQm.GetDTable("SELECT DISTINCT aoc.ARMS_OFFICE_ID pk_id_Office, aoc.DESCRIPTION nm_Office " & _
				"FROM  ARMS.ARMS_OFFICE_CODES aoc, bis_lib.county_codes, ARMS.ARMS_OFFICE_COUNTY_CODES aocc " & _
				"WHERE aoc.ARMS_OFFICE_ID = aocc.AOC_ARMS_OFFICE_ID AND bis_lib.county_codes.COUNTY_ID = aocc.CC_COUNTY_ID", oDS, strTbl)

				strTbl = "ComplianceTracking"
				oDS = Me.oQm.GetDTable("SELECT DISTINCT POLL_CLASS_ID pk_id_Poll_Class, DESCRIPTION nm_Poll_Class, NULL dt_Added, NULL id_mod, NULL dt_mod FROM ARMS.POLL_CLASS_CODES" & vbTab, oDS, strTbl)


				strTbl = "Year_LU"
				' Years come back in descending order and each is shifted up by one, so a stored
				' year of 2022 appears in the list as 2023.
				oDS = Me.oQm.GetDTable("SELECT DISTINCT YEAR year FROM ARMS.AOR_SIPS ORDER BY YEAR Desc ", oDS, strTbl)
				For Each oRow2 As DataRow In oDS.Tables("Year_LU").Rows
					oRow2.Item("year") += 1
				Next

				Return oDS
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Entry point for a facility filter with no emission-unit filter. It records sAIRSID and
		''' forwards to GetFacilityMaster with an empty sEUWhere.
		''' </summary>
		Public Function GetFacilityMaster_A(ByVal sReportYear As String, ByVal sFaclWhere As String, ByVal sPath As String, ByVal sExtension As String, ByVal bXSD As Boolean, ByVal sAIRSID As String) As DataSet
			Try
				Me.AirsID = sAIRSID
				Dim sEUWhere As String = ""
				Return GetFacilityMaster(sReportYear, sFaclWhere, sEUWhere, sPath, sExtension, bXSD, sAIRSID)
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Main export loop. It picks the facility list, then for each row builds the facility
		''' DataSet, converts Decimal columns to Double, and writes XML unless the facility has no
		''' emission units or the user declines to overwrite. It returns the last facility's
		''' DataSet; when the list is empty it raises NoFacilitiesToDownload and returns the current
		''' field value. Exceptions from the query chain propagate to the caller.
		''' </summary>
		Public Function GetFacilityMaster(ByVal sReportYear As String, ByVal sFaclWhere As String, ByVal sEUWhere As String, ByVal sPath As String, ByVal sExtension As String, ByVal bXSD As Boolean, ByVal sAIRSID As String) As DataSet
			Try
				Me.ReportYear = sReportYear
				Me.AirsID = sAIRSID
				' Resets the no-EU report so it only lists facilities skipped in this run.
				strNoEU = ""
				Me.FilePath = sPath
				Dim oDsList As New DataSet
				Dim oDr As DataRow

				' Three cases: a filter with no AirsID uses the two-argument list query, a filter
				' with an AirsID uses the one-argument overload, and no filter at all lists every
				' facility. Both overloads build the same SQL, with sFaclWhere appended after AND.
				If Len(sFaclWhere) > 0 Then
					If Me.AirsID = "" Then
						oDsList = GetFacilityListToDownload(Me.ReportYear, sFaclWhere)
					Else
						oDsList = GetFacilityListToDownload(sFaclWhere)
					End If
				Else
					oDsList = GetFacility_Year_toDownLoad(Me.ReportYear)
				End If

				Dim strFacilityAirsID As String = ""
				If Not oDsList.Tables.Count <= 0 AndAlso Not oDsList.Tables(0).Rows.Count <= 0 Then
					For Each oDr In oDsList.Tables(0).Rows
						' List rows must carry an "airsid" column for the file name. The per-table
						' queries use column 0 of the same row as the facility id.
						strFacilityAirsID = oDr.Item("airsid").ToString()
						sPath = Me.FilePath & strFacilityAirsID & "." & sExtension
						Dim strNewPath As String = ""
						' A combined path of exactly 11 characters is treated as a bare file name
						' and rooted in the executable's folder. For example, an empty FilePath,
						' airsid "1234567" and extension "xml" give "1234567.xml" (11 characters).
						' Any other length is used as is, and strNewPath stays empty.
						If sPath.Length = 11 Then
							Dim strAppPath As String = Application.ExecutablePath
							' Looks for a forward slash first. When there is none (-1) or it sits
							' at position 0, the last backslash is used instead; Substring keeps
							' everything up to and including that separator.
							Dim intIndex As Integer = strAppPath.LastIndexOf("/")
							If intIndex < 1 Then
								intIndex = strAppPath.LastIndexOf("\")
							End If
							strAppPath = strAppPath.Substring(0, intIndex + 1)
							strNewPath = strAppPath & sPath
						End If
						' GetFacilityFile also sets blnHasEU as a side effect through GetEU, and
						' the check below depends on it.
						Me.oDS = GetFacilityFile(oDr, sEUWhere, sPath)
						' The conversion happens before writing, so the XML (and its schema when
						' bXSD is set) carries Double rather than Decimal columns.
						Me.oDS = CheckForDecimalColumns(oDS)
						Dim blnSaveFile As Boolean = True
						With oDS
							' Facilities with no emission units are never written; they are only
							' listed in NoEU.
							If blnHasEU Then
								If Len(sPath) = 11 Then
									' This branch checks and writes strNewPath, the other branch
									' sPath, so the existence check always matches the path
									' actually written. Answering No leaves the existing file
									' untouched and moves on to the next facility.
									If ValidateFileExists(strNewPath) Then
										Dim ans As DialogResult = MessageBox.Show("The following file exists " & sPath & ". Do you wish to overwrite the file? Click Yes to overwrite or No to skip this file.", "ARM File Exists", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
										If ans = DialogResult.No Then
											blnSaveFile = False
										End If
									End If
									If blnSaveFile Then
										' bXSD chooses whether the XML embeds the DataSet schema
										' (WriteSchema) or carries only the data (IgnoreSchema).
										If bXSD Then
											.WriteXml(strNewPath, System.Data.XmlWriteMode.WriteSchema)
										Else
											.WriteXml(strNewPath, System.Data.XmlWriteMode.IgnoreSchema)
										End If
									End If
								Else
									If ValidateFileExists(sPath) Then
										Dim ans As DialogResult = MessageBox.Show("The following file exists " & sPath & ". Do you wish to overwrite the file? Click Yes to overwrite or No to skip this file.", "ARM File Exists", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
										If ans = DialogResult.No Then
											blnSaveFile = False
										End If
									End If
									If blnSaveFile Then
										If bXSD Then
											.WriteXml(sPath, System.Data.XmlWriteMode.WriteSchema)
										Else
											.WriteXml(sPath, System.Data.XmlWriteMode.IgnoreSchema)
										End If
									End If
								End If
							Else
								' Goes through the appending setter, so each skipped facility adds
								' one line.
								Me.NoEU = " Facility ID = " & strFacilityAirsID & vbCrLf
							End If
						End With
					Next
					Return Me.oDS
				End If

				' Reached only when the list has no table or no rows.
				RaiseEvent NoFacilitiesToDownload("There are no Facilities to download with the set criteria.")
				Return Me.oDS

			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Reports whether a file exists at the path. If FileInfo throws, for example on an invalid
		''' path, the exception is logged and shown and the function falls through to its default
		''' return of False.
		''' </summary>
		Public Function ValidateFileExists(ByVal sFileName As String) As Boolean
			Try
				Dim fInfo As FileInfo = New FileInfo(sFileName)
				If fInfo.Exists Then
					Return True
				Else
					Return False
				End If
			Catch exc As Exception
				LogExceptions(exc)
			End Try

		End Function
#End Region

#Region " Private Member Functions "

#Region " Query for list of facilities to download file for"
		''' <summary>
		''' Selects every row of Arms_Facilities into table "ARMSFacility"; no facility filter is
		''' applied. The whole SQL is uppercased before execution.
		''' </summary>
		Private Function GetFacility_Year_toDownLoad(ByVal ReportYear As String) As DataSet
			Dim sbQuery As New System.Text.StringBuilder
			Dim sbWhere As New System.Text.StringBuilder
			Dim dsFacilities As New DataSet
			Try
				sbQuery.Append(" Select * ")
				sbQuery.AppendFormat(" FROM {0}.Arms_Facilities ", strIDInfoSrcARMS)
				sbWhere.Append(" WHERE 1 = 1 ")
				sbQuery.Append(sbWhere.ToString)
				dsFacilities = oQm.GetDTable(sbQuery.ToString.ToUpper, dsFacilities, "ARMSFacility")
				Return dsFacilities
			Catch exc As Exception
				Throw exc
			End Try
		End Function

#End Region

		''' <summary>
		''' Appends the caller's sFaclWhere verbatim after "AND", so it must be a complete boolean
		''' SQL condition. Because the whole query is uppercased, any string literals inside the
		''' filter are uppercased too.
		''' </summary>
		Private Function GetFacilityListToDownload(ByVal sFaclWhere As String) As DataSet
			Dim sbQuery As New System.Text.StringBuilder
			Dim sbWhere As New System.Text.StringBuilder
			Dim dsFacilities As New DataSet
			Try

				sbQuery.Append(" Select * ")
				sbQuery.AppendFormat(" FROM {0}.Arms_Facilities ", strIDInfoSrcARMS)
				sbWhere.Append(" WHERE 1 = 1 ")
				sbWhere.AppendFormat(" AND {0} ", sFaclWhere)
				sbQuery.Append(sbWhere.ToString)
				dsFacilities = oQm.GetDTable(sbQuery.ToString.ToUpper, dsFacilities, "ARMSFacility")
				Return dsFacilities
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Builds the same query as the one-argument overload. The filter text is inserted
		''' unchanged and the result lands in table "ARMSFacility".
		''' </summary>
		Private Function GetFacilityListToDownload(ByVal ReportYear As String, ByVal sFaclWhere As String) As DataSet
			Dim sbQuery As New System.Text.StringBuilder
			Dim sbWhere As New System.Text.StringBuilder
			Dim dsFacilities As New DataSet
			Try
				sbQuery.Append(" Select * ")
				sbQuery.AppendFormat(" FROM {0}.Arms_Facilities ", strIDInfoSrcARMS)
				sbWhere.Append(" WHERE 1 = 1 ")
				sbWhere.AppendFormat(" AND {0} ", sFaclWhere)
				sbQuery.Append(sbWhere.ToString)
				dsFacilities = oQm.GetDTable(sbQuery.ToString.ToUpper, dsFacilities, "ARMSFacility")
				Return dsFacilities
			Catch exc As Exception
				Throw exc
			End Try
		End Function

#Region " Master Routine "
		''' <summary>
		''' Builds every table of one facility file into a fresh DataSet. Order matters: GetWS reads
		''' the pollutant table and the submission report year, and removes act_ann_emis_formulass
		''' from pollutant, so it must follow GetSubmission and GetPollutant. Once all tables exist,
		''' uniqueness constraints are added, and any violation becomes an exception for the caller.
		''' </summary>
		Private Function GetFacilityFile(ByVal oDR As System.Data.DataRow, ByVal sEUWhere As String, ByVal sPath As String) As DataSet
			Try
				Dim dsFile As New DataSet
				Dim sLocalCritList() As String
				' The submission type is passed as the string "400" and is later placed unquoted
				' in the SELECT list.
				sLocalCritList = GetSubmissionKey(oDR, CStr(400))
				dsFile = GetSubmission(dsFile, "submission", sLocalCritList)
				sLocalCritList = GetFacilityKey(oDR)
				dsFile = GetFacility(dsFile, "facility", sLocalCritList)
				sLocalCritList = GetSiteKey(oDR)
				dsFile = GetSite(dsFile, "site", sLocalCritList)
				sLocalCritList = GetContactKey(oDR)
				dsFile = GetContact(dsFile, "contact", sLocalCritList)
				sLocalCritList = GetSICKey(oDR)
				dsFile = GetSIC(dsFile, "sic", sLocalCritList)
				sLocalCritList = GetEUKey(oDR)
				' sEUWhere is applied to every EU-dependent table (eu, scc, pollutant, permitnbrs,
				' operatingschedule, control_equip, Marked_Pollutant), so child rows stay
				' consistent with the filtered units.
				dsFile = GetEU(dsFile, "eu", sEUWhere, sLocalCritList)
				sLocalCritList = GetSCCKey(oDR)
				dsFile = GetSCC(dsFile, "scc", sEUWhere, sLocalCritList)
				sLocalCritList = GetPollutantKey(oDR)
				dsFile = GetPollutant(dsFile, "pollutant", sEUWhere, sLocalCritList)
				sLocalCritList = GetPermitNbrsKey(oDR)
				dsFile = GetPermitNbrs(dsFile, "permitnbrs", sEUWhere, sLocalCritList)
				sLocalCritList = GetOperatingScheduleKey(oDR)
				dsFile = GetOperatingSchedule(dsFile, "operatingschedule", sEUWhere, sLocalCritList)
				sLocalCritList = GetControl_EquipKey(oDR)
				dsFile = GetControl_Equip(dsFile, "control_equip", sEUWhere, sLocalCritList)
				sLocalCritList = GetVersionKey(oDR)
				dsFile = GetVersion(dsFile, "version", sLocalCritList)
				dsFile = GetWS(dsFile, "worksheet")
				sLocalCritList = GetMarkedPollKey(oDR)
				dsFile = GetMarkedPoll(dsFile, sLocalCritList, "Marked_Pollutant", sEUWhere)

				' Each Unique* helper logs and shows its own error before returning False. The
				' message thrown here then tells the caller which table failed.
				If Not UniqueEUPK(dsFile) Then
					Throw New Exception("The EU Primary Key is not unique.")
				End If
				If Not UniqueEU(dsFile) Then
					Throw New Exception("The EU Is Not Unique.")
				End If
				If Not UniqueSCC(dsFile) Then
					Throw New Exception("The SCC is not unique.")
				End If
				If Not UniquePOLL(dsFile) Then
					Throw New Exception("The Pollutant Is not unique.")
				End If

				Return dsFile
			Catch exc As Exception
				Throw exc
			End Try
		End Function
#End Region

#Region " TableSpecifics "

#Region " Submission Table "

		''' <summary>
		''' Returns four criteria for the submission row: report year (0), the row's airsid column
		''' (1), the submission type (2) and a media code (3). The media code comes from one
		''' AOR_SIPS row of the facility's active emission units in the report year; with no
		''' matching row it stays empty.
		''' </summary>
		Private Function GetSubmissionKey(ByVal oDR As System.Data.DataRow, ByVal sType As String) As String()
			Try
				Dim sCriterialist(3) As String
				sCriterialist(0) = Me.ReportYear
				sCriterialist(1) = oDR.Item("airsid").ToString
				sCriterialist(2) = sType

				' Column 0 of the facility row is the facility id used in every per-table query.
				' Some queries quote it and others insert it bare.
				Dim sAIRSFacilityId As String = oDR.Item(0).ToString

				Dim sbQry As New StringBuilder
				Dim dsMedia As DataSet

				Dim sMediacode As String = String.Empty

				sbQry.Append(" SELECT aors.MEDIA_CODE as MEDIA_CODE")
				sbQry.AppendFormat(" FROM {0}.Emission_units eu, {0}.ARMS_FACILITIES fac, {0}.AOR_SIPS aors ", strIDInfoSrcARMS)
				sbQry.Append(" WHERE 1 = 1 ")
				sbQry.Append(" AND EU.EU_NUMBER IS NOT NULL ")
				sbQry.Append(" AND aors.EU_EMISSION_UNIT_ID = eu.EMISSION_UNIT_ID ")
				sbQry.Append(" AND aors.AF_ARMS_FACILITY_ID = fac.ARMS_FACILITY_ID ")
				' Emission units whose TC_TYPE_ID falls in 12.01–12.03 or 12.05–12.99 are
				' excluded, and NULL types are kept by the explicit IS NULL. The same pair of
				' conditions appears in every EU-related query in this class, so a change must be
				' made in all of them together.
				sbQry.Append(" AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) ")
				sbQry.AppendFormat(" AND aors.year = {0} ", Me.ReportYear)
				If Len(sAIRSFacilityId) > 0 Then
					sbQry.AppendFormat(" AND fac.ARMS_FACILITY_ID = '{0}' ", sAIRSFacilityId)
				End If
				sbQry.AppendFormat(" AND (aors.year = '{0}' or aors.operated='N') ", Me.ReportYear)
				' rownum = 1 limits the result to at most one row, so only the first media code
				' found is used.
				sbQry.Append("  AND Eu.ascd_arms_status_id = 'A' AND  rownum = 1")
				sbQry.Append(" order by EU.EU_NUMBER")

				dsMedia = New DataSet
				' The result lands in table "MediaCode" of a throwaway DataSet; only its first
				' row's MEDIA_CODE is read.
				dsMedia = oQm.GetDTable(sbQry.ToString.ToUpper, dsMedia, "MediaCode")

				If Not dsMedia.Tables("MediaCode") Is Nothing AndAlso dsMedia.Tables("MediaCode").Rows.Count > 0 Then
					sMediacode = dsMedia.Tables("MediaCode").Rows(0)("MEDIA_CODE").ToString
				End If

				sCriterialist(3) = sMediacode

				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Produces a single row from dual with constants: sub_nbr 0, export and insert stamps from
		''' sysdate, and insert_un 'EAOR'. Criteria 0, 1 and 3 become quoted literals. Criterion 2
		''' (sub_type) is inserted bare, so it must be numeric text such as "400".
		''' </summary>
		Private Function GetSubmission(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim sbQry As New StringBuilder
				Dim sbWhere As New StringBuilder

				sbQry.AppendFormat(" SELECT NULL as submission_pkid, 0 as sub_nbr, '{0}' as report_yr, '{1}' as facility_id, {2} as sub_type, '{3}' as media_code, sysdate as export_dt, NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt ", sCriteriaList(0), sCriteriaList(1), sCriteriaList(2), sCriteriaList(3))
				sbQry.Append(" FROM dual ")
				sbWhere.Append(" WHERE 1 = 1 ")
				sbQry.Append(sbWhere.ToString)
				Return oQm.GetDTable(sbQry.ToString.ToUpper, oDS, sTName)
			Catch exc As Exception
				Throw exc
			End Try
		End Function
#End Region

#Region "File Version "
		''' <summary>
		''' Reads the three version settings from the application config. A missing key yields
		''' Nothing, which String.Format renders as an empty string in GetVersion.
		''' </summary>
		Private Function GetVersionKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim strCriteria(2) As String
				strCriteria(0) = System.Configuration.ConfigurationManager.AppSettings("VersionApp")
				strCriteria(1) = System.Configuration.ConfigurationManager.AppSettings("VersionData")
				strCriteria(2) = System.Configuration.ConfigurationManager.AppSettings("VersionIDKey")
				Return strCriteria
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' One-row table from dual carrying the version settings. Because the query is uppercased,
		''' the values appear uppercased in the output.
		''' </summary>
		Private Function GetVersion(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim sbQry As New StringBuilder
				Dim sbWhere As New StringBuilder

				sbQry.AppendFormat(" SELECT '{0}' as ApVersion, '{1}' as DataVersion, '{2}' as IDKey ", sCriteriaList(0), sCriteriaList(1), sCriteriaList(2))
				sbQry.Append(" FROM dual ")
				sbWhere.Append(" WHERE 1 = 1 ")
				sbQry.Append(sbWhere.ToString)
				Return oQm.GetDTable(sbQry.ToString.ToUpper, oDS, sTName)
			Catch exc As Exception
				Throw exc
			End Try
		End Function
#End Region

#Region " Facility Table "
		Private Function GetFacilityKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim sCriterialist(0) As String
				sCriterialist(0) = oDR.Item(0).ToString
				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Facility_pkid is the constant '1', and the site, contact, sic and eu rows all use
		''' facility_fkid '1' to point at this single row. The facility id is inserted unquoted, so
		''' it must be numeric text. With an empty id no filter is added and every facility is
		''' returned.
		''' </summary>
		Private Function GetFacility(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim sbQry As New StringBuilder
				Dim sbWhere As New StringBuilder

				sbQry.Append(" SELECT '1' as Facility_pkid, fac.AIRSID as facility_id, 0 as submission_fkid, fac.ASCD_ARMS_STATUS_ID as facility_status, fac.PERMANENT_SHUTDOWN_DT as date_perm_shutdown, fac.FACILITY_COMMENT as facility_comment, fac.PCC_POLL_CLASS_ID as fac_comp_tracking_code, fac.GFC_GOVT_FAC_ID as gov_fac_code, NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt ")
				sbQry.AppendFormat(" FROM {0}.arms_facilities fac ", strIDInfoSrcARMS)
				sbWhere.Append(" WHERE 1 = 1 ")
				If Len(sCriteriaList(0)) > 0 Then
					sbWhere.AppendFormat(" AND ARMS_FACILITY_ID = {0} ", sCriteriaList(0))
				End If
				sbQry.Append(sbWhere.ToString)
				Return oQm.GetDTable(sbQry.ToString.ToUpper, oDS, sTName)
			Catch exc As Exception
				Throw exc
			End Try

		End Function
#End Region

#Region " Site Table "
		Private Function GetSiteKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim sCriterialist(0) As String
				sCriterialist(0) = oDR.Item(0).ToString
				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		Private Function GetSite(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim sbQry As New StringBuilder
				Dim sbWhere As New StringBuilder

				' Zip codes are left-padded: '00000'||zip5, then the last five characters, so 1234
				' becomes 01234. DECODE keeps NULL as NULL instead of producing 00000. zip4 works
				' the same way with four digits.
				sbQry.Append(" SELECT NULL as site_pkid, '1' as facility_fkid, fac.owner as owner, fac.name as sname, fac.street as saddress, fac.city_name as city, fac.CC_COUNTY_ID as county, Decode(fac.zip_5,Null,Null,SubStr('00000'||fac.zip_5,-5,5)) as zip5, Decode(fac.zip_4,Null,Null,SubStr('0000'||fac.zip_4,-4,4)) as zip4 , NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt ")
				sbQry.AppendFormat(" FROM {0}.arms_facilities fac ", strIDInfoSrcARMS)
				sbWhere.Append(" WHERE 1 = 1 ")
				If Len(sCriteriaList(0)) > 0 Then
					sbWhere.AppendFormat(" AND fac.ARMS_FACILITY_ID = {0} ", sCriteriaList(0))
				End If
				sbQry.Append(sbWhere.ToString)
				Return oQm.GetDTable(sbQry.ToString.ToUpper, oDS, sTName)
			Catch exc As Exception
				Throw exc
			End Try

		End Function
#End Region

#Region " Contact Table "
		Private Function GetContactKey(ByVal dr As System.Data.DataRow) As String()
			Try
				Dim sCriterialist(0) As String
				sCriterialist(0) = dr.Item(0).ToString
				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Loads facility contacts, keeps the first row per role and deletes the rest. It then adds
		''' an empty placeholder row for each of the two roles that has no row, so the table ends
		''' with at least one row for each role.
		''' </summary>
		Private Function GetContact(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim iCounter1 As Integer
				Dim iCounter2 As Integer

				Dim sbQry As New StringBuilder
				Dim sbWhere As New StringBuilder

				sbQry.Append("SELECT NULL as contact_pkid, '1' as facility_fkid, rp.first_name as fname, rp.middle_name as mname, rp.last_name as lname, rp.suffix as suffix, rp.job_title as jobtitle, rp.company_name as firm, rp.phone as phone, rp.phone_ext as phone_ext, rp.fax as fax, pa.address_1 as saddress, pa.city as city, pa.SC1_STATE_ID as state, Decode(pa.zip5,Null,Null,SubStr('00000'||pa.zip5,-5,5)) as zip5, Decode(pa.zip4,Null,Null,SubStr('0000'||pa.zip4,-4,4)) as zip4 , rp.email as email, frp.RC2_ROLE_ID as contact_type, NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt ")
				sbQry.AppendFormat("FROM {1}.related_parties rp, {0}.fac_related_parties frp, {1}.party_addresses pa ", strIDInfoSrcARMS, strIDInfoSrcComet)
				sbWhere.Append(" WHERE 1 = 1 AND pa.mailing_address = 'Y' ")
				sbWhere.Append(" AND pa.RP_RELATED_PARTY_ID = rp.RELATED_PARTY_ID ")
				sbWhere.Append(" AND rp.RELATED_PARTY_ID = frp.RP_RELATED_PARTY_ID ")
				' Only FACILITY CONTACT rows are selected; the owner role sits inside an SQL
				' comment, so owner rows come from the placeholder added below.
				sbWhere.Append(" AND (frp.RC2_ROLE_ID = 'FACILITY CONTACT' /* or frp.RC2_ROLE_ID = 'OWNER/AUTHORIZED REPRESENTATIVE' */ ) ")
				sbWhere.Append(" AND frp.end_date is null ")
				If Len(sCriteriaList(0)) > 0 Then
					sbWhere.AppendFormat(" AND frp.AF_ARMS_FACILITY_ID = {0} ", sCriteriaList(0))
				End If
				' Ordering by role and then time_stamp descending puts the most recent contact of
				' each role first, which is the row the loop below keeps.
				sbWhere.Append("ORDER BY FRP.RC2_ROLE_ID, RP.time_stamp desc")
				sbQry.Append(sbWhere.ToString)
				oDS = oQm.GetDTable(sbQry.ToString.ToUpper, oDS, sTName)

				For Each oDr As DataRow In oDS.Tables(sTName).Rows
					' contact_type is checked against DBNull before it is compared with a string.
					If oDr.Item("contact_type").GetType.ToString <> "System.DBNull" Then
						If oDr.Item("contact_type") = "FACILITY CONTACT" Then
							iCounter1 += 1
							If iCounter1 > 1 Then
								' Delete marks this duplicate, and the first row counted for the
								' role survives. For example, three FACILITY CONTACT rows give
								' iCounter1 = 3, and the second and third are deleted.
								oDr.Delete()
							End If
						ElseIf oDr.Item("contact_type").GetType.ToString <> "System.DBNull" Then
							If oDr.Item("contact_type") = "OWNER/AUTHORIZED REPRESENTATIVE" Then
								iCounter2 += 1
								If iCounter2 > 1 Then
									oDr.Delete()
								End If
							End If
						End If
					End If
				Next

				' Only a count of zero adds a placeholder; higher counts were already reduced to
				' one live row by the deletes.
				If iCounter2 <> 1 Then
					If iCounter2 < 1 Then
						Dim dr As DataRow
						dr = oDS.Tables(sTName).NewRow()
						With dr
							.Item("facility_fkid") = 1
							.Item("contact_type") = "OWNER/AUTHORIZED REPRESENTATIVE"
							.Item("insert_un") = "EAOR"
							' insert_dt here is today's date as a string, while queried rows get
							' sysdate from the database.
							.Item("insert_dt") = Now.Date.ToString()
						End With
						oDS.Tables(sTName).Rows.Add(dr)
					End If
				End If

				If iCounter1 <> 1 Then
					If iCounter1 < 1 Then
						Dim dr As DataRow
						dr = oDS.Tables(sTName).NewRow()
						With dr
							.Item("facility_fkid") = 1
							.Item("contact_type") = "FACILITY CONTACT"
							.Item("insert_un") = "EAOR"
							.Item("insert_dt") = Now.Date.ToString()
						End With
						oDS.Tables(sTName).Rows.Add(dr)
					End If
				End If

				Return oDS
			Catch exc As Exception
				Throw exc
			End Try
		End Function
#End Region

#Region " SIC Table "
		Private Function GetSICKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim sCriterialist(0) As String
				sCriterialist(0) = oDR.Item(0).ToString
				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Lists the facility's SIC codes. primary 'Y' becomes '1', 'N' becomes '0', and anything
		''' else becomes NULL. sic_name is padded to four digits, so 123 becomes 0123.
		''' </summary>
		Private Function GetSIC(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim sbQry As New StringBuilder
				Dim sbWhere As New StringBuilder
				sbQry.Append("SELECT NULL as sic_pkid, '1' as facility_fkid, DECODE(sic.primary,'Y', '1','N', '0') sic_primary, SubStr('0000'||sic.SCD_SIC_ID,-4,4) as sic_name, NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt ")
				sbQry.AppendFormat("FROM {0}.fac_sics sic ", strIDInfoSrcARMS)
				sbWhere.Append(" WHERE 1 = 1 ")
				If Len(sCriteriaList(0)) > 0 Then
					sbWhere.AppendFormat(" AND sic.AF_ARMS_FACILITY_ID = {0} ", sCriteriaList(0))
				End If
				sbQry.Append(sbWhere.ToString)
				Return oQm.GetDTable(sbQry.ToString.ToUpper, oDS, sTName)
			Catch exc As Exception
				Throw exc
			End Try
		End Function
#End Region

#Region " EU Table "
		Private Function GetEUKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim sCriterialist(0) As String
				sCriterialist(0) = oDR.Item(0).ToString
				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function
		''' <summary>
		''' Selects the facility's emission units with eu_nbr padded to three digits (7 becomes 007)
		''' and the emission point type from an outer join, so units without a point are kept with a
		''' NULL type. sEu is appended directly after the other conditions and must therefore begin
		''' with " AND ". Also sets blnHasEU for GetFacilityMaster.
		''' </summary>
		Private Function GetEU(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sEu As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim sbQry As New StringBuilder
				Dim sbWhere As New StringBuilder
				sbQry.Append("Select eu.EMISSION_UNIT_ID as eu_pkid, '1' as facility_fkid, SubStr('000'||eu.EU_NUMBER,-3,3) as eu_nbr, eu.DESCRIPTION_ARMS as eu_name, eu.EU_DESC as eu_desc, NULL as userdefined, eu.ECC_EU_CLASS_ID as classification, eu.ASCD_ARMS_STATUS_ID as arms_status, eu.OZONE_SIP_BASE_YR as ozonesipbasedyear, eu.startup_dt as startupdate, eu.reserve_shutdown_dt as longtermreserveshutdowndate, eu.perm_shutdown_dt as permanentshutdowndate, ep.TC_TYPE_ID as emission_point_type, NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt  ")
				sbQry.AppendFormat("FROM {0}.emission_units eu, {0}.EMISSION_POINTS ep  ", strIDInfoSrcARMS)
				sbWhere.Append(" WHERE 1 = 1 ")
				sbWhere.Append(" AND EU.EU_NUMBER IS NOT NULL ")
				sbWhere.Append(" AND eu.EPT_EMISSION_POINT_ID = ep.EMISSION_POINT_ID (+)")
				sbWhere.Append(" AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) ")
				If Len(sCriteriaList(0)) > 0 Then
					sbWhere.AppendFormat(" AND eu.AF_ARMS_FACILITY_ID = '{0}' ", sCriteriaList(0))
				End If
				If sEu.Length > 0 Then
					sbWhere.Append(sEu)
				End If
				sbQry.Append(sbWhere.ToString)
				oDS = oQm.GetDTable(sbQry.ToString.ToUpper, oDS, sTName)

				' IsNothing covers a missing table and Rows.Count = 0 an empty one; both cause the
				' facility to be skipped when writing.
				If IsNothing(oDS.Tables(sTName)) OrElse oDS.Tables(sTName).Rows.Count = 0 Then
					blnHasEU = False
				Else
					blnHasEU = True
				End If

				Return oDS
			Catch exc As Exception
				Throw exc
			End Try
		End Function
#End Region

#Region " SCC Table "
		Private Function GetSCCKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim sCriterialist(0) As String
				sCriterialist(0) = oDR.Item(0).ToString
				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function
		''' <summary>
		''' Builds scc rows in two passes. ods5 lists every active segment of the facility's units,
		''' and ods4 holds the report-year AOR data for the segments that have it. Matching ods5
		''' rows get ods4's values copied in, while unmatched segments keep the NULLs from the first
		''' query. The merged table is then copied into oDS.
		''' </summary>
		Private Function GetSCC(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sEu As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim sbQry1 As New StringBuilder
				Dim sbQry2 As New StringBuilder
				Dim sbWhere1 As New StringBuilder
				Dim sbWhere2 As New StringBuilder

				' scc_pkid concatenates the SCC id and the EU id; for example, SCC 30100101 on
				' unit 55 gives 3010010155. GetPollutant builds scc_fkid the same way, which is
				' how pollutant rows link to these.
				sbWhere1.Append(" SELECT seg.ESC_EPA_SCC_ID||seg.EU_EMISSION_UNIT_ID as scc_pkid, eu.EMISSION_UNIT_ID as eu_fkid, seg.ESC_EPA_SCC_ID as scc_id, seg.DEP_COMMENT as scc_comment, 0 as userdefined, 0 as invalid, scc.scc_units as scc_units, NULL as annualprocess, NULL as ozoneseasondaily, NULL as pct_ash, NULL as pct_sulfur, NULL as heatcontent, NULL as ozone_comment, NULL as onspec_usage, NULL as offspec_usage, NULL as saf, seg.ASCD_ARMS_STATUS_ID as arms_status, NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt ")
				sbWhere1.AppendFormat(" FROM" & vbTab & "{0}.segments seg, {0}.emission_units eu, {0}.epa_scc_codes scc ", strIDInfoSrcARMS)
				sbWhere2.Append(" WHERE 1=1 ")
				sbWhere2.Append(" AND EU.EU_NUMBER IS NOT NULL ")
				If sEu.Length > 0 Then
					sbWhere2.Append(sEu)
				End If
				sbWhere2.Append(" AND eu.EMISSION_UNIT_ID = seg.EU_EMISSION_UNIT_ID ")
				sbWhere2.Append(" AND scc.EPA_SCC_ID = seg.ESC_EPA_SCC_ID ")
				sbWhere2.Append(" AND seg.ASCD_ARMS_STATUS_ID = 'A' ")
				sbWhere2.Append(" AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) ")
				If Len(sCriteriaList(0)) > 0 Then
					sbWhere2.AppendFormat(" AND eu.AF_ARMS_FACILITY_ID = '{0}' ", sCriteriaList(0))
				End If
				sbWhere1.Append(sbWhere2.ToString)
				Dim ods5 As DataSet = New DataSet
				' ods5 and ods4 are separate DataSets, so both can hold a table named sTName
				' without clashing with each other or with oDS.
				ods5 = oQm.GetDTable(sbWhere1.ToString.ToUpper, ods5, sTName)
				Dim col4(1) As DataColumn
				col4(0) = ods5.Tables(0).Columns("scc_pkid")
				ods5.Tables(0).PrimaryKey = col4

				' ozone_comment joins COMMENTS and OZONE_USAGE_COMMENT with two line feeds between
				' them. When COMMENTS is NULL, the DECODE yields no separator and only the ozone
				' comment remains.
				sbQry1.Append(" SELECT seg.ESC_EPA_SCC_ID||seg.EU_EMISSION_UNIT_ID as scc_pkid, NULL as submission_fkid, eu.EMISSION_UNIT_ID as eu_fkid, ao.ESC_EPA_SCC_ID as scc_id, seg.DEP_COMMENT as scc_comment, 0 as userdefined, 0 as invalid, scc.scc_units as scc_units, ao.ANNUAL_USAGE_RATE as annualprocess, ao.OZONE_USAGE_RATE as ozoneseasondaily, ao.AVG_PCT_ASH as pct_ash, ao.AVG_PCT_SO2 as pct_sulfur, ao.HEAT_CONTENT as heatcontent, ao.COMMENTS || DECODE(NVL(ao.COMMENTS,''),'','',Chr(10)||Chr(10) ) || ao.OZONE_USAGE_COMMENT as ozone_comment, ao.ON_SPEC_USAGE as onspec_usage, ao.OFF_SPEC_USAGE as offspec_usage, sip.OZ_SEASON_ADJ_FAC as saf, NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt ")
				sbQry1.AppendFormat(" FROM {0}.segments seg, {0}.emission_units eu, {0}.aor_sips sip, {0}.epa_scc_codes scc, {0}.aor_segments ao ", strIDInfoSrcARMS)
				sbQry2.Append(" WHERE 1=1 ")
				sbQry2.Append(" AND EU.EU_NUMBER IS NOT NULL ")
				If sEu.Length > 0 Then
					sbQry2.Append(sEu)
				End If
				sbQry2.Append(" AND scc.EPA_SCC_ID = seg.ESC_EPA_SCC_ID ")
				sbQry2.Append(" AND ao.ASP_AOR_SIP_ID = sip.AOR_SIP_ID ")
				sbQry2.Append(" AND seg.ESC_EPA_SCC_ID = ao.ESC_EPA_SCC_ID ")
				sbQry2.Append(" AND eu.EMISSION_UNIT_ID = seg.EU_EMISSION_UNIT_ID ")
				sbQry2.Append(" AND eu.EMISSION_UNIT_ID = sip.EU_EMISSION_UNIT_ID ")
				sbQry2.Append(" AND seg.ASCD_ARMS_STATUS_ID = 'A' ")
				sbQry2.Append(" AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) ")
				If (Me.PreviousReportYear.Length > 0) Then
					' PreviousReportYear is a string, and VB's + with a number converts it and
					' adds, so "2022" + 1 gives 2023: the report year itself.
					sbQry2.AppendFormat(" AND sip.year = '{0}' ", Me.PreviousReportYear + 1)
				End If
				If Len(sCriteriaList(0)) > 0 Then
					sbQry2.AppendFormat(" AND eu.AF_ARMS_FACILITY_ID = '{0}' ", sCriteriaList(0))
				End If
				sbQry1.Append(sbQry2.ToString)
				Dim ods4 As DataSet = New DataSet
				ods4 = oQm.GetDTable(sbQry1.ToString.ToUpper, ods4, sTName)
				Dim col3(1) As DataColumn
				col3(0) = ods4.Tables(0).Columns("scc_pkid")
				ods4.Tables(0).PrimaryKey = col3

				Dim row1 As DataRow
				Dim row2 As DataRow

				' A nested scan compares every base row with every AOR row by scc_pkid, so the
				' cost grows with the product of the two row counts. arms_status and scc_units
				' keep the values from the base query.
				For Each row1 In ods5.Tables(0).Rows
					For Each row2 In ods4.Tables(0).Rows
						If row1("scc_pkid") = row2("scc_pkid") Then
							With row1
								.Item("scc_id") = row2.Item("scc_id")
								.Item("scc_comment") = row2.Item("scc_comment")
								.Item("annualprocess") = row2.Item("annualprocess")
								.Item("ozoneseasondaily") = row2.Item("ozoneseasondaily")
								.Item("pct_ash") = row2.Item("pct_ash")
								.Item("pct_sulfur") = row2.Item("pct_sulfur")
								.Item("heatcontent") = row2.Item("heatcontent")
								.Item("ozone_comment") = row2.Item("ozone_comment")
								.Item("onspec_usage") = row2.Item("onspec_usage")
								.Item("offspec_usage") = row2.Item("offspec_usage")
								.Item("saf") = row2.Item("saf")
							End With
						End If
					Next
				Next

				' The table is copied because a DataTable can belong to only one DataSet, and ods5
				' still owns the original.
				Dim dt As DataTable = ods5.Tables(0).Copy
				oDS.Tables.Add(dt)
				Return oDS
			Catch exc As Exception
				Throw exc
			End Try

		End Function
#End Region

#Region " Pollutant Table "
		Private Function GetPollutantKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim sCriterialist(0) As String
				sCriterialist(0) = oDR.Item(0).ToString
				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function
		''' <summary>
		''' Builds the pollutant table. ds2 lists each active pollutant of each unit for each active
		''' segment with blank emission fields, and ds3 holds the report-year AOR pollutant data.
		''' ds2 rows that match on (scc_fkid, pollutant_nm) take ds3's values. The result is copied
		''' into oDS and pollutant_pkid is renumbered 1, 2, 3… in row order, which GetWS uses as
		''' pollutant_fkid.
		''' </summary>
		Private Function GetPollutant(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sEU As String, ByVal sCriteriaList() As String) As DataSet
			Try

				Dim strBuilder As StringBuilder
				Dim strBuilder2 As StringBuilder
				Dim strBuilder3 As StringBuilder
				Dim strBuilder4 As StringBuilder
				Dim strBuilder5 As StringBuilder
				Dim strBuilder6 As StringBuilder
				Dim ds2 As New DataSet
				Dim ds3 As New DataSet
				Dim dt As DataTable
				Dim drPol As DataRow
				Dim drSS As DataRow 'pollutant
				strBuilder = New StringBuilder
				strBuilder4 = New StringBuilder

				' pollutant_pkid is EU_POLLUTANT_ID||SCC, and scc_fkid is SCC||EU id, the same
				' format as scc_pkid in GetSCC. act_ann_emis_formulass is carried only so GetWS
				' can parse it and then remove the column.
				strBuilder.Append(" SELECT eup.EU_POLLUTANT_ID||seg.ESC_EPA_SCC_ID as pollutant_pkid, seg.ESC_EPA_SCC_ID||seg.EU_EMISSION_UNIT_ID as scc_fkid, eup.PLC_POLLUTANT_ID as pollutant_nm, 0 as UserDefined, 0 as Invalid, 0 as not_emitted, 0 as belowthreshold, '' as annualemis, '' as ozone, NULL as emis_method_code, '' as emis_factor, NULL as emis_calculation, NULL as emis_comment, '' as control_efficency, '' as primary_control, '' as secondary_control, NULL as reginplace, '' as ruleeffectiveness, '' as startup_shutdown_emissions, '' as saf, eup.ASCD_ARMS_STATUS_ID as arms_status, '' as act_ann_emis_prec, '' as oz_season_emis_prec, NULL as modify_un, NULL as modify_date, 'EAOR' as insert_un, sysdate as insert_dt, NULL as act_ann_emis_formulass ")
				strBuilder.AppendFormat(" FROM {0}.eu_pollutants eup, {0}.emission_units eu, {0}.segments seg ", strIDInfoSrcARMS)
				strBuilder4.Append(" WHERE 1=1 ")
				strBuilder4.Append(" AND EU.EU_NUMBER IS NOT NULL ")
				strBuilder4.Append(" AND seg.EU_EMISSION_UNIT_ID = eu.EMISSION_UNIT_ID ")
				strBuilder4.Append(" AND eup.EU_EMISSION_UNIT_ID = eu.EMISSION_UNIT_ID ")
				strBuilder4.Append(" AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) ")
				If Len(sCriteriaList(0)) > 0 Then
					strBuilder4.AppendFormat(" AND eup.AF_ARMS_FACILITY_ID = {0} ", sCriteriaList(0))
				End If
				strBuilder4.Append(" AND eup.ASCD_ARMS_STATUS_ID = 'A' ")
				strBuilder4.Append(" AND seg.ASCD_ARMS_STATUS_ID = 'A' ")
				If sEU.Length > 0 Then
					strBuilder4.Append(sEU)
				End If
				strBuilder4.Append(" ORDER BY EU.EU_NUMBER ASC ")
				strBuilder.Append(strBuilder4.ToString.ToUpper)
				ds2 = oQm.GetDTable(strBuilder.ToString.ToUpper, ds2, sTName)
				Dim col2(1) As DataColumn
				' The table name "pollutant" is hard-coded here, in GetWS and in the uniqueness
				' checks, so the sTName passed in must stay "pollutant".
				col2(0) = ds2.Tables("pollutant").Columns("pollutant_pkid")
				ds2.Tables(0).PrimaryKey = col2

				strBuilder2 = New StringBuilder
				strBuilder5 = New StringBuilder
				strBuilder6 = New StringBuilder
				strBuilder3 = New StringBuilder
				strBuilder2.Append("SELECT ap.AOR_POLLUTANT_ID as pollutant_pkid, seg.ESC_EPA_SCC_ID||sip.EU_EMISSION_UNIT_ID as scc_fkid, ap.PLC_POLLUTANT_ID as pollutant_nm, 0 as UserDefined, 0 as Invalid, DECODE(ap.not_emitted,'X', '1','', '0') not_emitted, DECODE(ap.BELOW_THRESHOLD,'X', '1','', '0')  belowthreshold, ap.ACTUAL_ANNUAL_EMISSION as annualemis, oz.ozone as ozone, ap.EMC_EMIS_METHOD_ID as emis_method_code, ap.EMIS_FACTOR as emis_factor, ap.ACTUAL_ANNUAL_EMIS_CALC as emis_calculation, ap.EMIS_COMMENT as emis_comment, ap.CONTROL_EFFICIENCY as control_efficency, ap.PRIMARY_CONTROL as primary_control, ap.SECONDARY_CONTROL as secondary_control, OZ.REGINPLACE as reginplace, OZ.RULEEFFECTIVENESS as ruleeffectiveness, DECODE(ap.startup_shutdown_emissions,'X', '1','', '0') as startup_shutdown_emissions, sip.OZ_SEASON_ADJ_FAC as saf, NULL as arms_status, ap.act_ann_emis_prec as act_ann_emis_prec, ap.oz_season_emis_prec as oz_season_emis_prec, NULL as modify_un, NULL as modify_date, 'EAOR' as insert_un, sysdate as insert_dt, ap.act_ann_emis_formulass as act_ann_emis_formulass ")
				strBuilder2.AppendFormat(" FROM {0}.AOR_POLLUTANTS ap, {0}.EMISSION_UNITS eu, {0}.aor_sips sip, {0}.aor_segments seg ", strIDInfoSrcARMS)
				' The inline view oz holds the type 'P' rows of the same year and facility.
				' Through outer joins on pollutant, SCC and SIP, the outer query takes its ozone,
				' reginplace and ruleeffectiveness for each type 'S' row. An 'S' row without a 'P'
				' partner still appears, with NULLs in those fields.
				strBuilder6.Append(" , ( SELECT ap.ASP_AOR_SIP_ID,eu.EMISSION_UNIT_ID, seg.ESC_EPA_SCC_ID, ap.PLC_POLLUTANT_ID, ap.AOR_POLLUTANT_ID as pollutant_pkid, seg.ESC_EPA_SCC_ID||sip.EU_EMISSION_UNIT_ID as scc_fkid, ap.PLC_POLLUTANT_ID as pollutant_nm, 0 as UserDefined, 0 as Invalid, DECODE(ap.not_emitted,'X', '1','', '0') not_emitted, DECODE(ap.BELOW_THRESHOLD,'X', '1','', '0')  belowthreshold, ap.ACTUAL_ANNUAL_EMISSION as annualemis, ap.OZ_SEASON_EMIS as ozone, ap.EMC_EMIS_METHOD_ID as emis_method_code, ap.EMIS_FACTOR as emis_factor, ap.ACTUAL_ANNUAL_EMIS_CALC as emis_calculation, ap.EMIS_COMMENT as emis_comment, ap.CONTROL_EFFICIENCY as control_efficency, ap.PRIMARY_CONTROL as primary_control, ap.SECONDARY_CONTROL as secondary_control, ap.REG_IN_PLACE as reginplace, ap.RULE_EFFECT as ruleeffectiveness, sip.OZ_SEASON_ADJ_FAC as saf, NULL as arms_status, ap.act_ann_emis_prec as act_ann_emis_prec, ap.oz_season_emis_prec as oz_season_emis_prec, NULL as modify_un, NULL as modify_date, 'EAOR' as insert_un, sysdate as insert_dt, ap.act_ann_emis_formulass as act_ann_emis_formulass ")
				strBuilder6.AppendFormat(" FROM {0}.AOR_POLLUTANTS ap, {0}.EMISSION_UNITS eu, {0}.aor_sips sip, {0}.aor_segments seg  ", strIDInfoSrcARMS)
				strBuilder3.Append(" WHERE 1 = 1 ")
				strBuilder3.Append(" AND EU.EU_NUMBER IS NOT NULL ")
				strBuilder3.Append(" AND seg.ASP_AOR_SIP_ID = ap.ASP_AOR_SIP_ID ")
				strBuilder3.Append(" AND seg.ASP_AOR_SIP_ID = sip.AOR_SIP_ID ")
				strBuilder3.Append(" AND seg.ESC_EPA_SCC_ID = ap.ESC_EPA_SCC_ID ")
				strBuilder3.AppendFormat(" AND sip.year = {0}", (Me.PreviousReportYear + 1))
				strBuilder3.Append(" AND sip.EU_EMISSION_UNIT_ID = eu.EMISSION_UNIT_ID ")
				strBuilder3.Append(" AND ap.aor_poll_type <> 'A' ")
				strBuilder3.Append(" AND ap.aor_poll_type = 'P' ")
				' The facility id is appended here without the emptiness check used in other
				' queries, so this query needs a non-empty sCriteriaList(0); the outer WHERE below
				' does the same.
				strBuilder3.AppendFormat(" AND eu.AF_ARMS_FACILITY_ID = {0} ", sCriteriaList(0))
				strBuilder3.Append(vbTab & "AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) ")
				strBuilder3.Append(vbTab & vbTab & ") oz ")
				strBuilder6.Append(strBuilder3.ToString)
				strBuilder2.Append(strBuilder6.ToString)
				strBuilder5.Append(" WHERE 1 = 1 ")
				strBuilder5.Append(" AND seg.ASP_AOR_SIP_ID = sip.AOR_SIP_ID ")
				strBuilder5.Append(" AND seg.ESC_EPA_SCC_ID = ap.ESC_EPA_SCC_ID ")
				strBuilder5.Append(" AND seg.ASP_AOR_SIP_ID = ap.ASP_AOR_SIP_ID")
				strBuilder5.Append(" AND ap.PLC_POLLUTANT_ID = oz.PLC_POLLUTANT_ID (+) ")
				strBuilder5.Append(" AND ap.ESC_EPA_SCC_ID = oz.ESC_EPA_SCC_ID (+) ")
				strBuilder5.Append(" and ap.ASP_AOR_SIP_ID = oz.ASP_AOR_SIP_ID (+) ")
				strBuilder5.AppendFormat(" AND sip.year = {0}", (Me.PreviousReportYear + 1))
				strBuilder5.Append(" AND sip.EU_EMISSION_UNIT_ID = eu.EMISSION_UNIT_ID ")
				strBuilder5.Append(" AND ap.aor_poll_type <> 'A' ")
				strBuilder5.Append(" AND ap.aor_poll_type = 'S' ")
				strBuilder5.AppendFormat(" AND eu.AF_ARMS_FACILITY_ID = {0} ", sCriteriaList(0))
				strBuilder5.Append(" AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) ")
				strBuilder5.Append(" order by eu_number ")
				strBuilder2.Append(strBuilder5.ToString)
				ds3 = oQm.GetDTable(strBuilder2.ToString.ToUpper, ds3, sTName)
				Dim col2a(1) As DataColumn
				col2a(0) = ds3.Tables(0).Columns("pollutant_pkid")
				ds3.Tables(0).PrimaryKey = col2a

				' Copying runs only when both sides have rows; otherwise ds2's blank defaults stay
				' as they are.
				If ds2.Tables(0).Rows.Count > 0 And ds3.Tables(0).Rows.Count > 0 Then
					For Each drPol In ds2.Tables(0).Rows
						For Each drSS In ds3.Tables(0).Rows
							If drPol.Item("scc_fkid") = drSS.Item("scc_fkid") And drPol.Item("pollutant_nm") = drSS.Item("pollutant_nm") Then
								With drPol
									.Item("not_emitted") = drSS.Item("not_emitted")
									.Item("belowthreshold") = drSS.Item("belowthreshold")
									.Item("annualemis") = drSS.Item("annualemis")
									.Item("ozone") = drSS.Item("ozone")
									.Item("emis_method_code") = drSS.Item("emis_method_code")
									.Item("emis_factor") = drSS.Item("emis_factor")
									.Item("emis_calculation") = drSS.Item("emis_calculation")
									.Item("emis_comment") = drSS.Item("emis_comment")
									.Item("control_efficency") = drSS.Item("control_efficency")
									.Item("primary_control") = drSS.Item("primary_control")
									.Item("secondary_control") = drSS.Item("secondary_control")
									.Item("reginplace") = drSS.Item("reginplace")
									.Item("ruleeffectiveness") = drSS.Item("ruleeffectiveness")
									.Item("startup_shutdown_emissions") = drSS.Item("startup_shutdown_emissions")
									.Item("saf") = drSS.Item("saf")
									.Item("arms_status") = drSS.Item("arms_status")
									.Item("act_ann_emis_prec") = drSS.Item("act_ann_emis_prec")
									.Item("oz_season_emis_prec") = drSS.Item("oz_season_emis_prec")
									.Item("act_ann_emis_formulass") = drSS.Item("act_ann_emis_formulass")
								End With
							End If
						Next
					Next
				End If
				dt = ds2.Tables(0).Copy
				oDS.Tables.Add(dt)
				Dim ctr As Integer = 0
				' Sequential renumbering replaces the concatenated ids, so pollutant_pkid runs
				' 1..n in the order of the copied table, which follows the ORDER BY EU.EU_NUMBER
				' of the first query.
				For Each dr2 As DataRow In oDS.Tables("pollutant").Rows
					ctr += 1
					dr2.Item("pollutant_pkid") = ctr
				Next
				Return oDS
			Catch exc As Exception
				Throw exc
			End Try
		End Function
#End Region

#Region " Permit Numbers "
		Private Function GetPermitNbrsKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim sCriterialist(0) As String
				sCriterialist(0) = oDR.Item(0).ToString
				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function
		''' <summary>
		''' Unions two permit sources for the facility's units: PSD/PPS ids with permit_type 0, and
		''' project permit numbers with permit_type 1. Project permits are included only when both
		''' dates are present and expiration is after today. UNION drops rows that are identical
		''' across the two halves. Unlike the other queries, this SQL is not uppercased.
		''' </summary>
		Private Function GetPermitNbrs(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sEU As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim sbQry1 As New StringBuilder
				Dim sbQry2 As New StringBuilder
				Dim sbWhere3 As New StringBuilder
				Dim sbWhere5 As New StringBuilder

				sbQry1.Append(" SELECT NULL as permitnbrs_pkid, eu.EMISSION_UNIT_ID as eu_fkid, ARPP_ARMS_PSD_PPS_ID as permit_nbr, 0 as permit_type, NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt ")
				sbQry1.AppendFormat(" FROM {0}.psd_pps_eus psd, {0}.emission_units eu ", strIDInfoSrcARMS)
				sbWhere3.Append(" WHERE 1 =1 ")
				sbWhere3.Append(" AND EU.EU_NUMBER IS NOT NULL ")
				sbWhere3.Append(" AND eu.EMISSION_UNIT_ID = psd.EU_EMISSION_UNIT_ID ")
				If Len(sCriteriaList(0)) > 0 Then
					sbWhere3.AppendFormat(" AND eu.AF_ARMS_FACILITY_ID = '{0}' ", sCriteriaList(0))
				End If
				sbWhere3.Append(" AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) ")
				If sEU.Length > 0 Then
					sbWhere3.Append(sEU)
				End If
				' UNION is appended to the first WHERE, so sEU, if given, sits before it and is
				' applied separately to each half.
				sbWhere3.Append(" UNION ")
				sbQry1.Append(sbWhere3.ToString)

				sbQry2.Append(" SELECT NULL as permitnbrs_pkid, eu.EMISSION_UNIT_ID as eu_fkid, pa.AIR_PERMIT_NUMBER as permit_nbr, 1 as permit_type, NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt ")
				sbQry2.AppendFormat(" FROM {0}.PA_PROJECT_PULL pa , {1}.PERMIT_EUS pe, {1}.EMISSION_UNITS eu , {1}.arms_facilities fac ", strIDInfoSrcPA, strIDInfoSrcARMS)
				sbWhere5.Append(" WHERE 1=1 AND fac.arms_facility_id = eu.AF_ARMS_FACILITY_ID AND pe.PPP1_PROJECT_PULL_ID  = pa.PROJECT_PULL_ID AND pe.eu_emission_unit_id = eu.emission_unit_id AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) AND (pa.ISSUED_DATE IS NOT NULL AND pa.EXPIRATION_DATE IS NOT NULL)   ")

				' The date is formatted with the current culture's month abbreviation and parsed
				' by Oracle with DD-MON-YYYY, so both sides must agree on the month names.
				Dim strCurrentDate As String = System.DateTime.Now.ToString("dd-MMM-yyyy")
				sbWhere5.AppendFormat(" AND (pa.EXPIRATION_DATE > TO_DATE('{0}', 'DD-MON-YYYY')) ", strCurrentDate)

				sbWhere5.Append(" AND EU.EU_NUMBER IS NOT NULL ")

				If Len(sCriteriaList(0)) > 0 Then
					sbWhere5.AppendFormat(" AND eu.AF_ARMS_FACILITY_ID = '{0}' ", sCriteriaList(0))
				End If

				If sEU.Length > 0 Then
					sbWhere5.Append(sEU)
				End If
				sbQry2.Append(sbWhere5.ToString)

				sbQry1.Append(sbQry2.ToString)

				Return oQm.GetDTable(sbQry1.ToString, oDS, sTName)
			Catch exc As Exception
				Throw exc
			End Try

		End Function
#End Region

#Region " Operating Schedule "
		Private Function GetOperatingScheduleKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim sCriterialist(0) As String
				sCriterialist(0) = oDR.Item(0).ToString
				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function
		''' <summary>
		''' Returns the facility's AOR_SIPS operating data for the report year, one row per distinct
		''' combination of the selected columns, linked to units by eu_fkid.
		''' </summary>
		Private Function GetOperatingSchedule(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sEU As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim sbQry As New StringBuilder
				Dim sbWhere As New StringBuilder

				sbQry.Append(" SELECT DISTINCT NULL as operatindschedule_pkid,  eu.EMISSION_UNIT_ID as eu_fkid, aors.operated as operatedduringyear, aors.AVG_OPERATING_HR_DY as Avg_operating_hr_day, aors.AVG_OPERATING_DY_WK as AVG_OPERATING_DY_WK, aors.TOTAL_OPERATION_HR_YR as TOTAL_OPERATION_HR_YR, aors.AVG_PCT_DJF as AVG_PCT_DJF, aors.AVG_PCT_MAM as AVG_PCT_MAM, aors.AVG_PCT_JJA as AVG_PCT_JJA, aors.AVG_PCT_SON as AVG_PCT_SON, aors.AVG_OZ_SEASON_HR_DY as AVG_OZ_SEASON_HR_DAY, aors.AVG_OZ_SEASON_DY_WK as AVG_OZ_SEASON_DY_WK, aors.TOTAL_OPERATION_DY_SEASON as TOTAL_OPERATION_DY_SEASON, aor_sip_comment as eu_comment, aors.OZ_SEASON_ADJ_FAC as saf, receive_dt as receive_dt, review_dt as review_dt, NULL as modify_un, NULL as modify_date, 'EAOR' as insert_un, sysdate as insert_dt ")
				sbQry.AppendFormat("FROM {0}.Emission_units eu, {0}.ARMS_FACILITIES fac, {0}.AOR_SIPS aors ", strIDInfoSrcARMS)
				sbWhere.Append(" WHERE 1 = 1 ")
				sbWhere.Append(" AND EU.EU_NUMBER IS NOT NULL ")
				sbWhere.Append(" AND aors.EU_EMISSION_UNIT_ID = eu.EMISSION_UNIT_ID ")
				sbWhere.Append(" AND aors.AF_ARMS_FACILITY_ID = fac.ARMS_FACILITY_ID ")
				sbWhere.Append(" AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) ")
				sbWhere.AppendFormat(" AND aors.year = {0} ", Me.ReportYear)
				If Len(sCriteriaList(0)) > 0 Then
					sbWhere.AppendFormat(" AND fac.ARMS_FACILITY_ID = '{0}' ", sCriteriaList(0))
				End If
				If sEU.Length > 0 Then
					sbWhere.Append(sEU)
				End If
				sbWhere.AppendFormat(" AND (aors.year = '{0}' or aors.operated='N') ", Me.ReportYear)

				sbQry.Append(sbWhere.ToString)
				Return oQm.GetDTable(sbQry.ToString.ToUpper, oDS, sTName)
			Catch exc As Exception
				Throw exc
			End Try

		End Function
#End Region

#Region " Control Equipment "
		Private Function GetControl_EquipKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim sCriterialist(0) As String
				sCriterialist(0) = oDR.Item(0).ToString
				Return sCriterialist
			Catch exc As Exception
				Throw exc
			End Try
		End Function
		''' <summary>
		''' Lists control equipment codes for each unit, matched on both facility and unit; value is
		''' always NULL.
		''' </summary>
		Private Function GetControl_Equip(ByVal oDS As System.Data.DataSet, ByVal sTName As String, ByVal sEU As String, ByVal sCriteriaList() As String) As DataSet
			Try
				Dim sbQry As New StringBuilder
				Dim sbWhere As New StringBuilder

				sbQry.Append("SELECT NULL as control_equip_pkid, eu.EMISSION_UNIT_ID as eu_fkid, ce.CEMC_CONTROL_EQUIP_METHOD_ID as control_equip_code, Null As value, NULL as modify_un, NULL as modify_dt, 'EAOR' as insert_un, sysdate as insert_dt ")
				sbQry.AppendFormat("FROM {0}.control_equipment ce, {0}.emission_units eu ", strIDInfoSrcARMS)
				sbWhere.Append(" WHERE 1 = 1 ")
				sbWhere.Append(" AND EU.EU_NUMBER IS NOT NULL ")
				sbWhere.Append(" AND ce.AF_ARMS_FACILITY_ID = eu.AF_ARMS_FACILITY_ID ")
				sbWhere.Append(" AND ce.EU_EMISSION_UNIT_ID = eu.EMISSION_UNIT_ID ")
				sbWhere.Append(" AND ( eu.TC_TYPE_ID not between 12.01 and 12.03 OR eu.TC_TYPE_ID is null ) AND ( eu.TC_TYPE_ID not between 12.05 and 12.99 OR eu.TC_TYPE_ID is null ) ")
				If Len(sCriteriaList(0)) > 0 Then
					sbWhere.AppendFormat(" AND eu.AF_ARMS_FACILITY_ID = '{0}' ", sCriteriaList(0))
				End If
				If sEU.Length > 0 Then
					sbWhere.Append(sEU)
				End If
				sbQry.Append(sbWhere.ToString)
				Return oQm.GetDTable(sbQry.ToString.ToUpper, oDS, sTName)
			Catch exc As Exception
				Throw exc
			End Try
		End Function
#End Region

#Region " Marked Pollutant "
		''' <summary>
		''' Index 0 is the facility id. Index 1 is ReportYear plus one as text, so "2023" gives
		''' "2024".
		''' </summary>
		Private Function GetMarkedPollKey(ByVal oDR As System.Data.DataRow) As String()
			Try
				Dim strCriteria(1) As String
				strCriteria(0) = oDR.Item(0).ToString
				strCriteria(1) = Me.ReportYear + 1
				Return strCriteria
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Lists pollutants per unit together with the facility's allowable amounts. A row is kept
		''' when its allowance has no discontinue date or one in the future, or when the facility's
		''' allowable total is above zero. cd_emis_fac_unit is filled only for allowances not yet
		''' discontinued, and fl_cap defaults to 'N'.
		''' </summary>
		Private Function GetMarkedPoll(ByVal dsTarget As System.Data.DataSet, ByVal sCriteriaList() As String, ByVal sTName As String, ByVal sEu As String) As DataSet
			Try
				Dim sbQuery As New System.Text.StringBuilder
				Dim sbWhere As New System.Text.StringBuilder

				' NVL to 1/1/3000 treats a NULL discontinue date as never discontinued.
				' qy_allowable_tons adds tons and pounds with NULLs taken as 0, so 5 tons and NULL
				' pounds give 5.
				sbQuery.Append("SELECT NULL AS marked_poll_pkid, eu.emission_unit_id eu_fkid, eup.plc_pollutant_id pollutant_nm, NVL(eup.cap, 'N') AS fl_cap, CASE WHEN NVL(pola.discontinue,TO_DATE('1/1/3000','mm/dd/yyyy')) > SYSDATE THEN pola.ucd_unit_id ELSE NULL END AS cd_emis_fac_unit, NVL(facp.allowable_tons,0) + NVL(facp.allowable_pounds,0) AS qy_allowable_tons, pola.effective_date AS dt_effective ")
				sbQuery.AppendFormat(" FROM {0}.fac_pollutants facp, {0}.poll_allows pola, {0}.eu_pollutants eup, {0}.emission_units eu ", strIDInfoSrcARMS)
				sbWhere.Append(" WHERE 1=1 ")
				sbWhere.Append(" AND eu.eu_number IS NOT NULL ")
				sbWhere.Append(" AND ( NVL(pola.discontinue,TO_DATE('1/1/3000','mm/dd/yyyy')) > SYSDATE OR (NVL (facp.allowable_tons, 0) + NVL (facp.allowable_pounds, 0) > 0) )")
				sbWhere.Append(" AND eup.eu_emission_unit_id = eu.emission_unit_id ")
				sbWhere.Append(" AND ( eu.tc_type_id NOT BETWEEN 12.01 AND 12.03 OR eu.tc_type_id IS NULL ) AND ( eu.tc_type_id NOT BETWEEN 12.05 AND 12.99 OR eu.tc_type_id IS NULL ) ")
				sbWhere.Append(" AND eup.af_arms_facility_id = facp.af_arms_facility_id ")
				sbWhere.Append(" AND eup.plc_pollutant_id = facp.plc_pollutant_id ")
				sbWhere.Append(" AND eup.eu_pollutant_id = pola.ep_eu_pollutant_id(+) ")

				' This filter is always added and quoted, so the query relies on a facility id
				' being present in sCriteriaList(0).
				sbWhere.AppendFormat(" AND facp.af_arms_facility_id = '{0}' ", sCriteriaList(0))
				If sEu.Length > 0 Then
					sbWhere.Append(sEu)
				End If
				sbQuery.Append(sbWhere.ToString)
				sbQuery.Append(" ORDER BY eu_number, pollutant_nm ")
				Return oQm.GetDTable(sbQuery.ToString.ToUpper, dsTarget, sTName)
			Catch exc As Exception
				Throw exc
			End Try
		End Function
#End Region

#Region " Worksheet "
		''' <summary>
		''' Turns each pollutant's act_ann_emis_formulass text into worksheet rows. The text is
		''' tab-separated, with 20 cells per row: 10 values, then 10 formulas. Rows are numbered per
		''' pollutant from 1, filtered through CheckWorkSheetToAdd, and linked by pollutant_fkid to
		''' the renumbered pollutant_pkid. Finally the source column is removed from the pollutant
		''' table.
		''' </summary>
		Private Function GetWS(ByVal oDS As System.Data.DataSet, ByVal sTName As String) As DataSet
			Try
				Dim drWS As DataRow
				Dim drPol As DataRow
				Dim iColCounter As Integer
				Dim ipolPK As Integer
				Dim strQuery As New StringBuilder
				Dim sSS As String
				Dim rgxSS As Regex
				Dim blnNewLine As Boolean
				Dim iCounter As Integer
				Dim iCellIndex As Integer
				Dim strCell10a As String
				Dim aCell10() As String
				Dim aSS() As String

				' The query only shapes the table: one all-NULL row from dual fixes the column
				' order, and that row is then removed. Positions matter below: worksheet_pkid 0,
				' pollutant_fkid 1, id_Row 2, C0Value 3, C0Formula 4, C1–C10Value 5–14,
				' C1–C10Formula 15–24.
				strQuery.Append("SELECT NULL as worksheet_pkid, NULL as pollutant_fkid, NULL as id_Row, NULL as C0Value, NULL as C0Formula, ")
				strQuery.Append("NULL as C1Value, NULL as C2Value, NULL as C3Value, NULL as C4Value, NULL as C5Value, NULL as C6Value, ")
				strQuery.Append("NULL as C7Value, NULL as C8Value, NULL as C9Value, NULL as C10Value, NULL as C1Formula, NULL as C2Formula, ")
				strQuery.Append("NULL as C3Formula, NULL as C4Formula, NULL as C5Formula, NULL as C6Formula, NULL as C7Formula, NULL as C8Formula, ")
				strQuery.Append("NULL as C9Formula, NULL as C10Formula ")
				strQuery.Append("FROM dual ")
				oDS = oQm.GetDTable(strQuery.ToString.ToUpper, oDS, sTName)
				oDS.Tables("worksheet").Rows.RemoveAt(0)
				For Each drPol In oDS.Tables("pollutant").Rows
					' The conversion to Integer relies on GetPollutant having already renumbered
					' pollutant_pkid to 1..n.
					ipolPK = CType(drPol.Item("pollutant_pkid"), Integer)
					sSS = drPol.Item("act_ann_emis_formulass").ToString
					rgxSS = New Regex("([\+\-\*\=\/])")
					' Surrounds every +, -, *, = and / with spaces, so "=A+B" becomes " = A + B ".
					' This is why CheckWorkSheetToAdd trims before comparing a formula with "=".
					sSS = rgxSS.Replace(sSS, " ${1} ")
					If sSS.Length > 0 Then
						' Splits on tab only; line feeds are handled only in the 20th cell below.
						aSS = sSS.Split(ControlChars.Tab)
						iColCounter = 1
						' The first row (id 1) is created before the loop, so the next row id
						' starts at 2.
						iCounter = 2
						drWS = oDS.Tables("WorkSheet").NewRow
						drWS.Item("pollutant_fkid") = ipolPK
						drWS.Item("id_row") = 1
						drWS.Item("C0Value") = 1
						drWS.Item("C0Formula") = 1
						strCell10a = ""
						For Each sSS In aSS
							' The 20th cell holds this row's C10 formula and the next row's first
							' value, separated by a line feed. With exactly two parts, the first
							' goes to C10Formula and the second is kept for the next row.
							' Otherwise blnNewLine is False and the whole cell becomes the next
							' row's first value.
							If iColCounter = 20 Then
								aCell10 = sSS.Split(ControlChars.Lf)
								If aCell10.Length = 2 Then
									blnNewLine = True
									sSS = aCell10(0)
									strCell10a = aCell10(1)
									drWS.Item("C10Formula") = sSS
								Else
									blnNewLine = False
								End If
							End If
							' Reaching 20 closes the current row. Row 18 gets its C2 cleanup, and
							' the row is added only if it has content. A new row with the next id
							' then starts, with the carried value going into C1Value.
							If iColCounter > 19 Then
								If drWS.Item("id_row") = 18 Then
									drWS = FixSummerDailyEmissions(oDS, drPol, drWS)
								End If
								If CheckWorkSheetToAdd(drWS) Then
									oDS.Tables("worksheet").Rows.Add(drWS)
								End If
								iColCounter = 1
								If iCounter > 1 Then
									If blnNewLine = True Then
										sSS = strCell10a
									End If
								End If
								drWS = oDS.Tables("worksheet").NewRow
								drWS.Item("pollutant_fkid") = ipolPK
								' id_row, C0Value and C0Formula all carry the row number.
								drWS.Item("id_row") = iCounter
								drWS.Item("C0Value") = iCounter
								drWS.Item("C0Formula") = iCounter
								iCounter += 1
							End If
							' Maps the column counter to a table position: 1 → 5 (C1Value), 10 →
							' 14 (C10Value), 11 → 15 (C1Formula), 19 → 23 (C9Formula).
							iCellIndex = iColCounter + 4
							drWS.Item(iCellIndex) = sSS
							iColCounter += 1
						Next
					End If
				Next

				' The formula text now lives in the worksheet rows and is not kept in the
				' pollutant table.
				oDS.Tables("pollutant").Columns.Remove("act_ann_emis_formulass")
				Return oDS

			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Applies to row 18 only. When the submission's report year is after 2006 and the trimmed,
		''' uppercased pollutant name is neither NOX nor VOC, C2Formula and C2Value are blanked if
		''' they hold non-blank text. The year comes from the first submission row, so GetSubmission
		''' must have run first.
		''' </summary>
		Private Function FixSummerDailyEmissions(ByVal oDS As System.Data.DataSet, ByVal drPol As System.Data.DataRow, ByVal drWS As System.Data.DataRow) As System.Data.DataRow
			Try
				Dim iRptyear As Integer
				Dim sPollutantName As String
				iRptyear = CType(oDS.Tables("submission").Rows(0).Item("report_yr"), Integer)
				sPollutantName = UCase(drPol.Item("pollutant_nm").Trim())
				If drWS.Item("id_row") = 18 Then
					If (iRptyear > 2006) Then
						If sPollutantName <> "NOX" Then
							If sPollutantName <> "VOC" Then
								If drWS.Item("C2Formula").GetType.ToString <> "System.DBNull" Then
									If drWS.Item("C2Formula").ToString.Trim().Length > 0 Then
										drWS.Item("C2Formula") = ""
									End If
								End If
								If drWS.Item("C2Value").GetType.ToString <> "System.DBNull" Then
									If drWS.Item("C2Value").ToString.Trim().Length > 0 Then
										drWS.Item("C2Value") = ""
									End If
								End If
							End If
						End If
					End If
				End If

				Return drWS
			Catch exc As Exception
				Throw exc
			End Try
		End Function

		''' <summary>
		''' Decides whether a worksheet row has content worth keeping. Rows 17–18 also count C2,
		''' rows 20–50 also count C1 and C2, and every row counts C3–C10. A formula cell counts
		''' when, trimmed, it is neither empty nor just "="; a value cell counts when it is
		''' non-blank. For example, row 5 with only C1Value set returns False. On an exception it
		''' logs and falls through to False.
		''' </summary>
		Private Function CheckWorkSheetToAdd(ByVal oDR As System.Data.DataRow) As Boolean
			Try
				Dim iCurRow As Integer
				Dim strValue As String

				iCurRow = Convert.ToInt32(oDR.Item("id_row").ToString())

				If iCurRow >= 17 AndAlso iCurRow <= 18 Then
					If oDR.Item("C2Formula").GetType.ToString <> "System.DBNull" Then
						strValue = oDR.Item("C2Formula").ToString
						If strValue.Trim().Length > 0 Then
							If strValue.Trim() <> "=" Then
								Return True
							End If
						End If
					End If
					If oDR.Item("C2Value").GetType.ToString <> "System.DBNull" Then
						strValue = oDR.Item("C2Value").ToString
						If strValue.Trim().Length > 0 Then
							Return True
						End If
					End If
				ElseIf iCurRow >= 20 AndAlso iCurRow <= 50 Then
					If oDR.Item("C2Formula").GetType.ToString <> "System.DBNull" Then
						strValue = oDR.Item("C2Formula").ToString
						If strValue.Trim().Length > 0 Then
							If strValue.Trim() <> "=" Then
								Return True
							End If
						End If
					End If

					If oDR.Item("C2Value").GetType.ToString <> "System.DBNull" Then
						strValue = oDR.Item("C2Value").ToString
						If strValue.Trim().Length > 0 Then
							Return True
						End If
					End If

					If oDR.Item("C1Formula").GetType.ToString <> "System.DBNull" Then
						strValue = oDR.Item("C1Formula").ToString
						If strValue.Trim().Length > 0 Then
							If strValue.Trim() <> "=" Then
								Return True
							End If
						End If
					End If

					If oDR.Item("C1Value").GetType.ToString <> "System.DBNull" Then
						strValue = oDR.Item("C1Value").ToString
						If strValue.Trim().Length > 0 Then
							Return True
						End If
					End If
				End If

				' Check shared by every row id: C3 through C10, formula then value for each
				' column. The first cell with content returns True.
				If oDR.Item("C3Formula").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C3Formula").ToString
					If strValue.Trim().Length > 0 Then
						If strValue.Trim() <> "=" Then
							Return True
						End If
					End If
				End If

				If oDR.Item("C3Value").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C3Value").ToString
					If strValue.Trim().Length > 0 Then
						Return True
					End If
				End If

				If oDR.Item("C4Formula").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C4Formula").ToString
					If strValue.Trim().Length > 0 Then
						If strValue.Trim() <> "=" Then
							Return True
						End If
					End If
				End If

				If oDR.Item("C4Value").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C4Value").ToString
					If strValue.Trim().Length > 0 Then
						Return True
					End If
				End If

				If oDR.Item("C5Formula").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C5Formula").ToString
					If strValue.Trim().Length > 0 Then
						If strValue.Trim() <> "=" Then
							Return True
						End If
					End If
				End If

				If oDR.Item("C5Value").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C5Value").ToString
					If strValue.Trim().Length > 0 Then
						Return True
					End If
				End If

				If oDR.Item("C6Formula").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C6Formula").ToString
					If strValue.Trim().Length > 0 Then
						If strValue.Trim() <> "=" Then
							Return True
						End If
					End If
				End If

				If oDR.Item("C6Value").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C6Value").ToString
					If strValue.Trim().Length > 0 Then
						Return True
					End If
				End If

				If oDR.Item("C7Formula").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C7Formula").ToString
					If strValue.Trim().Length > 0 Then
						If strValue.Trim() <> "=" Then
							Return True
						End If
					End If
				End If

				If oDR.Item("C7Value").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C7Value").ToString
					If strValue.Trim().Length > 0 Then
						Return True
					End If
				End If

				If oDR.Item("C8Formula").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C8Formula").ToString
					If strValue.Trim().Length > 0 Then
						If strValue.Trim() <> "=" Then
							Return True
						End If
					End If
				End If

				If oDR.Item("C8Value").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C8Value").ToString
					If strValue.Trim().Length > 0 Then
						Return True
					End If
				End If

				If oDR.Item("C9Formula").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C9Formula").ToString
					If strValue.Trim().Length > 0 Then
						If strValue.Trim() <> "=" Then
							Return True
						End If
					End If
				End If

				If oDR.Item("C9Value").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C9Value").ToString
					If strValue.Trim().Length > 0 Then
						Return True
					End If
				End If

				If oDR.Item("C10Formula").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C10Formula").ToString
					If strValue.Trim().Length > 0 Then
						If strValue.Trim() <> "=" Then
							Return True
						End If
					End If
				End If

				If oDR.Item("C10Value").GetType.ToString <> "System.DBNull" Then
					strValue = oDR.Item("C10Value").ToString
					If strValue.Trim().Length > 0 Then
						Return True
					End If
				End If

				Return False
			Catch exc As Exception
				LogExceptions(exc)
			End Try
		End Function

#End Region

#Region " Enforce Primary Keys "

		''' <summary>
		''' Adding a UniqueConstraint to a table whose rows already hold duplicates throws. The
		''' exception is logged and shown and turned into False, which GetFacilityFile converts into
		''' its own exception. On success the constraint stays on the table.
		''' </summary>
		Protected Function UniqueEUPK(ByVal oDS As DataSet) As Boolean
			Dim utcEUPK As UniqueConstraint
			Dim colEUPK(0) As DataColumn
			Try
				colEUPK(0) = oDS.Tables("eu").Columns("eu_pkid")
				utcEUPK = New UniqueConstraint(colEUPK)
				oDS.Tables("eu").Constraints.Add(utcEUPK)
				Return True
			Catch exc As Exception
				LogExceptions(exc)
				Return False
			End Try
		End Function
		''' <summary>
		''' facility_fkid is always '1' here, so this in effect requires eu_nbr to be unique among
		''' the facility's units.
		''' </summary>
		Protected Function UniqueEU(ByVal dsData As DataSet) As Boolean
			Dim utcEU As UniqueConstraint
			Dim colEU(1) As DataColumn
			Try
				colEU(0) = dsData.Tables("eu").Columns("facility_fkid")
				colEU(1) = dsData.Tables("eu").Columns("eu_nbr")
				utcEU = New UniqueConstraint(colEU)
				dsData.Tables("eu").Constraints.Add(utcEU)
				Return True
			Catch exc As Exception
				LogExceptions(exc)
				Return False
			End Try
		End Function
		''' <summary>
		''' Allows one scc row per SCC id per unit; the two-column key mirrors how scc_pkid is
		''' built.
		''' </summary>
		Protected Function UniqueSCC(ByVal oDS As DataSet) As Boolean
			Try
				Dim utcSCC As UniqueConstraint
				Dim colSCC(1) As DataColumn
				colSCC(0) = oDS.Tables("scc").Columns("scc_id")
				colSCC(1) = oDS.Tables("scc").Columns("eu_fkid")
				utcSCC = New UniqueConstraint(colSCC)
				oDS.Tables("scc").Constraints.Add(utcSCC)
				Return True
			Catch exc As Exception
				LogExceptions(exc)
				Return False
			End Try
		End Function
		''' <summary>
		''' Same pattern on the single pollutant_pkid column, which GetPollutant renumbers
		''' sequentially.
		''' </summary>
		Protected Function UniquePOLLPK(ByVal oDS As DataSet) As Boolean
			Dim utcPOLLPK As UniqueConstraint
			Dim colPOLLPK(0) As DataColumn
			Try
				colPOLLPK(0) = oDS.Tables("pollutant").Columns("pollutant_pkid")
				utcPOLLPK = New UniqueConstraint(colPOLLPK)
				oDS.Tables("pollutant").Constraints.Add(utcPOLLPK)
				Return True
			Catch exc As Exception
				LogExceptions(exc)
				Return False
			End Try
		End Function
		''' <summary>
		''' Allows at most one row per pollutant name per scc_fkid, the same pair used to match base
		''' and AOR rows in GetPollutant.
		''' </summary>
		Protected Function UniquePOLL(ByVal oDS As DataSet) As Boolean
			Dim utcPOLL As UniqueConstraint
			Dim colPOLL(1) As DataColumn
			Try
				colPOLL(0) = oDS.Tables("pollutant").Columns("pollutant_nm")
				colPOLL(1) = oDS.Tables("pollutant").Columns("scc_fkid")
				utcPOLL = New UniqueConstraint(colPOLL)
				oDS.Tables("pollutant").Constraints.Add(utcPOLL)
				Return True
			Catch exc As Exception
				LogExceptions(exc)
				Return False
			End Try
		End Function
#End Region

#End Region

#End Region

#Region " Error Handling "
		''' <summary>
		''' Passes the exception to CclsLogErrorEvent.LogErr and shows its message to the user. If
		''' logging or the first message box fails, a second message box reports that failure
		''' instead.
		''' </summary>
		Private Sub LogExceptions(ByVal exc As Exception)
			Dim objLog As New CclsLogErrorEvent
			Try
				objLog.LogErr(exc)
				MessageBox.Show("The EAOR-OEX application has generated the following error: " & vbCrLf & exc.Message, "EAOR Application", MessageBoxButtons.OK, MessageBoxIcon.Hand)
			Catch ex As Exception
				MessageBox.Show("The EAOR-OEX application generated a criticial the following critical error: " & ex.Message, "EAOR Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
			Finally
				objLog = Nothing
			End Try
		End Sub
#End Region

#Region " Debug Code "
		''' <summary>
		''' Returns True as soon as any field's text is non-empty. DBNull renders as empty text, so
		''' an all-NULL row gives False; on an exception it logs and falls through to False.
		''' </summary>
		Private Function CheckDataRow(ByVal oDR As DataRow) As Boolean
			Try
				Dim obj As Object
				For Each obj In oDR.ItemArray
					If Len(obj.ToString) > 0 Then
						Return True
					End If
				Next
				Return False
			Catch exc As Exception
				LogExceptions(exc)
			End Try
		End Function

		''' <summary>
		''' Returns True for an empty string and False for any non-empty text. On an exception it
		''' logs and falls through to the default False.
		''' </summary>
		Private Function IsNull(ByVal Value As String) As Boolean
			Try
				If Value <> "" And Value <> Nothing And Value.Length > 0 Then
					Return False
				Else
					Return True
				End If
			Catch exc As Exception
				LogExceptions(exc)
			End Try

		End Function

#End Region

#Region "Check Column Type "
		''' <summary>
		''' Returns a new DataSet rather than changing the input. The schema is cloned, and each
		''' Decimal column is switched to Double while the clone is still empty. The rows are then
		''' merged back with preserveChanges False, ignoring columns the clone does not have. Values
		''' beyond Double's roughly 15–17 significant digits lose precision.
		''' </summary>
		Private Function CheckForDecimalColumns(ByVal oDS As DataSet) As DataSet
			Dim oDC As DataColumn
			Dim oDs2 As DataSet
			Dim oDT As DataTable
			Try

				oDs2 = oDS.Clone

				For Each oDT In oDs2.Tables
					For Each oDC In oDT.Columns
						If oDC.DataType Is Type.GetType("System.Decimal") Then
							oDC.DataType = Type.GetType("System.Double")
						End If
					Next
				Next
				' Merge converts each Decimal to Double as rows enter the clone; the original
				' DataSet is left unchanged.
				oDs2.Merge(oDS, False, MissingSchemaAction.Ignore)
				Return oDs2
			Catch exc As Exception
				Throw exc
			End Try
		End Function
#End Region

	End Class
