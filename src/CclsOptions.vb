''' <summary>
''' Collects the program's shared constants and enumerations: numeric codes for data sources and
''' user settings, reserved default values, database table, column and relationship names, and a
''' message caption. Nothing here runs; Const members are implicitly Shared, so they are read
''' through the class name without an instance. Many constants share the same text under different
''' names, so a column reached by one constant is reached by its twin too, and changing one text
''' without the other splits them.
''' </summary>
Public Class CclsOptions
    'Primary Data Source types for working with the data
    Public Enum DataSourceTypes
        None = 0
        AORRev = 100
        DEPRev = 200
        OracleARMS = 300
        LocalARMS = 400
    End Enum

    'Data Sources for available for creation of a new rev
    Public Enum RevDataSourceType
        AORRev = 100
        DEPRev = 200
        OracleARMS = 300
        LocalARMS = 400
    End Enum

    'Data sources for possible cur data
    Public Enum CurDataSourceType
        None = 0
        AORRev = 100
        DEPRev = 200
        OracleARMS = 300
        LocalARMS = 400
    End Enum

    'Const strings for text values of data sources for GUI
    Public Const DS_TYPE_AORREV_STR As String = "Revised AOR Data"
    ''' <summary>
    ''' Only AORRev and LocalARMS get a display string in this class; DEPRev and OracleARMS have
    ''' none here.
    ''' </summary>
    Public Const DS_TYPE_LOCALARMS_STR As String = "Local ARMS Data"

    'Fac Pk ids used for empty facs
    Public Const CONST_REV_FAC_PKID As Long = 0
    ''' <summary>
    ''' All four empty-record keys are Long zero, equal in value to DEFAULT_NUMBER, so a key of 0
    ''' alone does not tell rev from cur or facility from submission.
    ''' </summary>
    Public Const CONST_CUR_FAC_PKID As Long = 0

    Public Const CONST_REV_SUB_PKID As Long = 0
    Public Const CONST_CUR_SUB_PKID As Long = 0

    ''' <summary>
    ''' For each settings enum below, the zero member is what an unset variable holds, since an enum
    ''' defaults to 0: None for LevelMsg, Yes for ShowStartUP, PersistUser and Recalc, User for
    ''' TypeUser, Form for ViewData, AppState for PropSource.
    ''' </summary>
    Public Enum LevelMsg
        None = 0
        Alerts = 100
        Verbose = 200
    End Enum

    ''' <summary>
    ''' Yes is 0 and No is 100 here and in PersistUser and Recalc, so these do not follow a Boolean
    ''' by cast: CInt(True) is -1 and CInt(False) is 0, and 0 is Yes.
    ''' </summary>
    Public Enum ShowStartUP
        Yes = 0
        No = 100
    End Enum

    Public Enum PersistUser
        Yes = 0
        No = 100
    End Enum

    Public Enum Recalc
        Yes = 0
        No = 100
    End Enum
    Public Enum TypeUser
        User = 0
        Admin = 100
    End Enum
    Public Enum ViewData
        Form = 0
        DataSheet = 100
    End Enum

    Public Enum PropSource
        AppState = 0
        SetDataSource = 100
    End Enum
    'XML string type as contained in the Oracle database
    Public Const TYPE_DBNULL As String = "System.DBNull"
    Public Const TYPE_BOOLEAN As String = "System.Boolean"
    Public Const TYPE_STRING As String = "System.String"
    Public Const TYPE_INTEGER As String = "System.Integer"
    Public Const TYPE_DOUBLE As String = "System.Double"
    Public Const TYPE_INT32 As String = "System.Int32"

    'Reserved null strings/ values
    Public Const EMPTY_STRING As String = ""
    ''' <summary>
    ''' TRUE_STRING and FALSE_STRING match what Boolean.ToString returns, so True.ToString() equals
    ''' TRUE_STRING, and Boolean.Parse accepts both texts.
    ''' </summary>
    Public Const TRUE_STRING As String = "True"
    Public Const FALSE_STRING As String = "False"
    ''' <summary>
    ''' Integer zero, while the key constants above are Long zero; comparing across the two widens
    ''' the Integer, so the values compare equal.
    ''' </summary>
    Public Const DEFAULT_NUMBER As Integer = 0

    ''' <summary>
    ''' Prefixes for the two sets of tables; joined to a table name they give, for example,
    ''' Rev_facility and Cur_facility from TBL_FACILITY.
    ''' </summary>
    Public Const TABLE_PREFIX_REV As String = "Rev_"
    Public Const TABLE_PREFIX_CUR As String = "Cur_"
#Region "Common Table Names"

    'Misc Fields
    Public Const EAOR_USER As String = "EAOR_USER"
    ''' <summary>
    ''' MODIFY_USER and INSERT_USER hold texts unlike their constant names, so a search for their
    ''' uses by value needs EAOR_MOD and EAOR_INS.
    ''' </summary>
    Public Const MODIFY_USER As String = "EAOR_MOD"
    Public Const INSERT_USER As String = "EAOR_INS"
    'common table names
    Public Const TBL_SUBMISSION As String = "submission"
    Public Const TBL_FACILITY As String = "facility"
    Public Const TBL_ATTACHMENT As String = "attachment"
    Public Const TBL_CONTACT As String = "contact"
    Public Const TBL_SIC As String = "sic"
    Public Const TBL_SITE As String = "site"
    Public Const TBL_EU As String = "eu"
    Public Const TBL_SCC As String = "scc"
    Public Const TBL_POLLUTANT As String = "pollutant"
    Public Const TBL_WORKSHEET As String = "worksheet"
    Public Const TBL_HISTORY As String = "history"
    Public Const TBL_PERMITNBRS As String = "permitnbrs"
    Public Const TBL_OPERATINGSCHEDULE As String = "operatingschedule"
    Public Const TBL_CONTROL_EQUIP As String = "control_equip"
    'Table names (TBL_NM_); the other tables' names are as above
    Public Const TBL_NM_WORKSHEET As String = "worksheet"
    Public Const TBL_NM_POLLUTANT As String = "pollutant"
    Public Const TBL_NM_EU As String = "eu"
    Public Const TBL_NM_OPERATINGSCHEDULE As String = "operatingschedule"
    Public Const TBL_NM_PERMITNBRS As String = "permitnbrs"
    Public Const TBL_NM_SCC As String = "scc"
    Public Const TBL_NM_CONTROL_EQUIP As String = "control_equip"
    Public Const TBL_NM_PPSNBRS As String = "ppsnbrs"
    ''' <summary>
    ''' TBL_NM_POLLUTANTMARKED has the same text as FLD_NM_MARKED, and TBL_NM_PPSNBRS the same as
    ''' FLD_NM_PPSNBRS, so these texts serve as both a table name and a column name.
    ''' </summary>
    Public Const TBL_NM_POLLUTANTMARKED As String = "marked"
    'lookup table name 
    Public Const TBL_NM_STATUSCODE As String = "statuscode"
    Public Const TBL_NM_COUNTIES As String = "counties"
    Public Const TBL_NM_POLLCLASSCODE As String = "pollclasscode"
    Public Const TBL_NM_GOVERMENTFACILITY As String = "govermentfacility"
    Public Const TBL_NM_STATECODE As String = "statecode"
    Public Const TBL_NM_EUCLASSCODE As String = "euclasscode"
    Public Const TBL_NM_EMISSIONPOINTTYPES As String = "emissionpointtypes"
    Public Const TBL_NM_CONTROLEQUIPMENTMETHOD As String = "controlequipmentmethod"
    Public Const TBL_NM_EMISMETHODCODE As String = "emismethodcode"
    Public Const TBL_NM_EPASCCCODES As String = "epascccodes"
    Public Const TBL_NM_TYPECODE As String = "typecode"
    Public Const TBL_NM_SICCODE As String = "siccode"
    Public Const TBL_NM_POLLUTANTCODE As String = "pollutant_code"
    Public Const TBL_NM_OFFICECOUNTYCODE As String = "officecountycode"
    Public Const TBL_NM_OFFICECODE As String = "officecode"
    Public Const TBL_NM_MEDIA As String = "media_codes"

#End Region

#Region "fakids"
    'Fk ref fields
    Public Const FLD_NM_SCC As String = "scc"
    ''' <summary>
    ''' FLD_NM_SCC equals TBL_SCC's text, and each _fkid name here is the matching table name plus
    ''' _fkid, e.g. TBL_EU eu gives eu_fkid.
    ''' </summary>
    Public Const FLD_NM_SCC_FKID As String = "scc_fkid"
    Public Const FLD_NM_SUBMISSION_FKID As String = "submission_fkid"
    Public Const FLD_NM_EU_FKID As String = "eu_fkid"
    Public Const FLD_NM_FACILITY_FKID As String = "facility_fkid"
#End Region

#Region "Common Field Names"
    ''' <summary>
    ''' The modify and insert columns come in matching pairs, each with one _un and one _dt column.
    ''' </summary>
    Public Const MODIFY_UN As String = "modify_un"
    Public Const MODIFY_DT As String = "modify_dt"
    Public Const INSERT_UN As String = "insert_un"
    Public Const INSERT_DT As String = "insert_dt"
#End Region

#Region "Submission Field Names"
    Public Const SUB_SUBMISSION_PKID_NM As String = "submission_pkid"
    ''' <summary>
    ''' SUB_FACILITY_ID and FAC_FACILITY_ID share the text facility_id, and SUB_REPORT_YR matches
    ''' FLD_NM_SUB_REPORT_YR, so each of these columns is reachable under two constants.
    ''' </summary>
    Public Const SUB_SUB_NBR As String = "sub_nbr"
    Public Const SUB_REPORT_YR As String = "report_yr"
    Public Const SUB_FACILITY_ID As String = "facility_id"
    Public Const SUB_SUB_TYPE As String = "sub_type"
#End Region

#Region "Facility Field Names"
    Public Const FAC_FACILITY_PKID As String = "facility_pkid"
    Public Const FAC_FACILITY_ID As String = "facility_id"
    ''' <summary>
    ''' Same text as FLD_NM_SUBMISSION_FKID.
    ''' </summary>
    Public Const FAC_SUBMISSION_FKID As String = "submission_fkid"
    Public Const FAC_FACILITY_STATUS As String = "facility_status"
    Public Const FAC_DATE_PERM_SHUTDOWN As String = "date_perm_shutdown"
    Public Const FAC_FACILITY_COMMENT As String = "facility_comment"
    Public Const FAC_FAC_COMP_TRACKING_CODE As String = "fac_comp_tracking_code"
    Public Const FAC_GOV_FAC_CODE As String = "gov_fac_code"
#End Region

#Region "Attachment Field Names"
    Public Const ATT_ATTACHMENT_PKID As String = "attachment_pkid"
    ''' <summary>
    ''' Every facility foreign key in the attachment, contact, sic, site and history regions, and
    ''' FLD_NM_FACILITY_FKID, holds the same text facility_fkid.
    ''' </summary>
    Public Const ATT_FACILITY_FKID As String = "facility_fkid"
    Public Const ATT_ATT_NAME As String = "att_name"
    Public Const ATT_ATT_DESC As String = "att_desc"
    Public Const ATT_ATT_PATH As String = "att_path"

#End Region

#Region "Contact Field Names"
    Public Const CON_CONTACT_PKID As String = "contact_pkid"
    Public Const CON_FACILITY_FKID As String = "facility_fkid"
    Public Const CON_FNAME As String = "fname"
    Public Const CON_MNAME As String = "mname"
    Public Const CON_LNAME As String = "lname"
    Public Const CON_SUFFIX As String = "suffix"
    Public Const CON_JOBTITLE As String = "jobtitle"
    Public Const CON_FIRM As String = "firm"
    Public Const CON_PHONE As String = "phone"
    Public Const CON_PHONE_EXT As String = "phone_ext"
    Public Const CON_FAX As String = "fax"
    ''' <summary>
    ''' Contact and site share the address column texts saddress, city, zip5 and zip4, and CON_STATE
    ''' equals FLD_NM_STATE, both state.
    ''' </summary>
    Public Const CON_SADDRESS As String = "saddress"
    Public Const CON_CITY As String = "city"
    Public Const CON_STATE As String = "state"
    Public Const CON_ZIP5 As String = "zip5"
    Public Const CON_ZIP4 As String = "zip4"
    Public Const CON_CONTACT_TYPE As String = "contact_type"
#End Region


#Region "Sic Field Names"
    Public Const SIC_SIC_PKID As String = "sic_pkid"
    Public Const SIC_FACILITY_FKID As String = "facility_fkid"
    Public Const SIC_SIC_PRIMARY As String = "sic_primary"
    Public Const SIC_SIC_NAME As String = "sic_name"
#End Region

#Region "Site Field Names"
    Public Const SITE_SITE_PKID As String = "site_pkid"
    Public Const SITE_FACILITY_FKID As String = "facility_fkid"
    Public Const SITE_OWNER As String = "owner"
    Public Const SITE_SNAME As String = "sname"
    Public Const SITE_SADDRESS As String = "saddress"
    Public Const SITE_CITY As String = "city"
    Public Const SITE_COUNTY As String = "county"
    Public Const SITE_ZIP5 As String = "zip5"
    Public Const SITE_ZIP4 As String = "zip4"
#End Region

#Region "History Field Names"
    Public Const HIS_HISTORY_PKID As String = "history_pkid"
    Public Const HIS_FACILITY_FKID As String = "facility_fkid"
    Public Const HIS_PREVIOUSNAME As String = "previousname"
    Public Const HIS_DATECHANGE As String = "datechange"
#End Region

#Region "EU Field Names"
    ''' <summary>
    ''' FLD_NM_EU_PKID and FLD_NM_EUPKID differ only by the underscore, eu_pkid versus eupkid, so a
    ''' lookup by one does not find a column named by the other.
    ''' </summary>
    Public Const FLD_NM_EU_PKID As String = "eu_pkid"
    Public Const FLD_NM_EUPKID As String = "eupkid"
    Public Const FLD_NM_EU_NBR As String = "eu_nbr"
    Public Const FLD_NM_EU_NAME As String = "eu_name"
    Public Const FLD_NM_EU_DESC As String = "eu_desc"
    Public Const FLD_NM_CLASSIFICATION As String = "classification"
    Public Const FLD_NM_OZONESIPBASEDYEAR As String = "ozonesipbasedyear"
    Public Const FLD_NM_STARTUPDATE As String = "startupdate"
    Public Const FLD_NM_LONGTERMRESERVESHUTDOWNDATE As String = "longtermreserveshutdowndate"
    Public Const FLD_NM_PERMANENTSHUTDOWNDATE As String = "permanentshutdowndate"
    Public Const FLD_NM_EMISSION_POINT_TYPE As String = "emission_point_type"
    Public Const FLD_NM_STATE As String = "state"
    Public Const FLD_NM_OPERATINGSCHEDULE_PKID As String = "operatingschedule_pkid"
    Public Const FLD_NM_OPERATEDDURINGYEAR As String = "operatedduringyear"
    Public Const FLD_NM_AVG_OPERATING_HR_DAY As String = "avg_operating_hr_day"
    Public Const FLD_NM_AVG_OPERATING_DY_WK As String = "avg_operating_dy_wk"
    Public Const FLD_NM_TOTAL_OPERATION_HR_YR As String = "total_operation_hr_yr"
    Public Const FLD_NM_AVG_PCT_DJF As String = "avg_pct_djf"
    Public Const FLD_NM_AVG_PCT_MAM As String = "avg_pct_mam"
    Public Const FLD_NM_AVG_PCT_JJA As String = "avg_pct_jja"
    Public Const FLD_NM_AVG_PCT_SON As String = "avg_pct_son"
    Public Const FLD_NM_AVG_OZ_SEASON_HR_DAY As String = "avg_oz_season_hr_day"
    Public Const FLD_NM_AVG_OZ_SEASON_DY_WK As String = "avg_oz_season_dy_wk"
    Public Const FLD_NM_TOTAL_OPERATION_DY_SEASON As String = "total_operation_dy_season"
    Public Const FLD_NM_EU_COMMENT As String = "eu_comment"
#End Region

#Region "PERMITNBRS Field Names"
    Public Const FLD_NM_PERMITNBRS_PKID As String = "permitnbrs_pkid"
    Public Const FLD_NM_PPSNBRS As String = "ppsnbrs"
    Public Const FLD_NM_PERMIT_NBR As String = "permit_nbr"
    Public Const FLD_NM_PERMIT_TYPE As String = "permit_type"
#End Region

#Region "Control Equip Field Names"
    Public Const FLD_NM_CONTROL_EQUIP_PKID As String = "control_equip_pkid"
    Public Const FLD_NM_CONTROL_EQUIP_CODE As String = "control_equip_code"
    Public Const FLD_NM_VALUE As String = "value"
#End Region

#Region "Worksheet Field Names"
    ''' <summary>
    ''' The worksheet region names its key scc_pkid, the fakids region names the reference to it
    ''' scc_fkid, and FLD_NM_SCC_ID scc_id is a third, separate column text.
    ''' </summary>
    Public Const FLD_NM_SCC_PKID As String = "scc_pkid"
    Public Const FLD_NM_SCC_ID As String = "scc_id"
    Public Const FLD_NM_SCC_COMMENT As String = "scc_comment"
    Public Const FLD_NM_INVALID As String = "invalid"
    Public Const FLD_NM_SCC_UNITS As String = "scc_units"
    Public Const FLD_NM_ANNUALPROCESSS As String = "annualprocess"
    Public Const FLD_NM_OZONESEASONDAILY As String = "ozoneseasondaily"
    Public Const FLD_NM_PCT_ASH As String = "pct_ash"
    Public Const FLD_NM_PCT_SULFUR As String = "pct_sulfur"
    Public Const FLD_NM_HEATCONTENT As String = "heatcontent"
    Public Const FLD_NM_OZONE_COMMENT As String = "ozone_comment"
    Public Const FLD_NM_ONSPEC_USAGE As String = "onspec_usage"
    Public Const FLD_NM_OFFSPEC_USAGE As String = "offspec_usage"
    Public Const FLD_NM_SAF As String = "saf"
    Public Const FLD_NM_ARMS_STATUS As String = "arms_status"

#End Region

#Region "Pollutant Field Names"
    'Pollutant Table Field Names
    Public Const FLD_NM_POLLUTANT_PKID As String = "pollutant_pkid"
    Public Const FLD_NM_MARKED As String = "marked"
    Public Const FLD_NM_POLLUTANT_NM As String = "pollutant_nm"
    Public Const FLD_NM_EU_USERDEFINED As String = "userdefined"
    Public Const FLD_NM_NOT_EMITTED As String = "not_emitted"
    Public Const FLD_NM_BELOWTHRESHOLD As String = "belowthreshold"
    Public Const FLD_NM_ANNUALEMIS As String = "annualemis"
    Public Const FLD_NM_ACT_ANN_EMIS_PREC As String = "act_ann_emis_prec"
    Public Const FLD_NM_OZONE As String = "ozone"
    Public Const FLD_NM_OZ_SEASON_EMIS_PREC As String = "oz_season_emis_prec"
    Public Const FLD_NM_EMIS_METHODCODE As String = "emis_method_code"
    Public Const FLD_NM_EMIS_FACTOR As String = "emis_factor"
    Public Const FLD_NM_EMIS_CALCULATION As String = "emis_calculation"
    Public Const FLD_NM_EMIS_COMMENT As String = "emis_comment"
    Public Const FLD_NM_CONTROL_EFFICENCY As String = "control_efficency"
    Public Const FLD_NM_PRIMARY_CONTROL As String = "primary_control"
    Public Const FLD_NM_SECONDARY_CONTROL As String = "secondary_control"
    Public Const FLD_NM_REGINPLACE As String = "reginplace"
    Public Const FLD_NM_RULEEFFECTIVENESS As String = "ruleeffectiveness"
#End Region

#Region "Calc Cell Field Names"
    'Cells Table Field Names
    Public Const FLD_NM_WORKSHEET_PKID As String = "worksheet_pkid"
    ''' <summary>
    ''' Follows the same table-name-plus-_fkid pattern as the fakids region, built from
    ''' TBL_POLLUTANT's text.
    ''' </summary>
    Public Const FLD_NM_POLLUTANT_FKID As String = "pollutant_fkid"
    Public Const FLD_NM_ID_ROW As String = "id_row"
    ''' <summary>
    ''' Value columns run C0Value to C16Value, seventeen in all, while formula columns stop at
    ''' C13Formula, fourteen in all, so C14 to C16 have a value name but no formula name here; these
    ''' texts are mixed case unlike the rest.
    ''' </summary>
    Public Const FLD_NM_C0VALUE As String = "C0Value"
    Public Const FLD_NM_C1VALUE As String = "C1Value"
    Public Const FLD_NM_C2VALUE As String = "C2Value"
    Public Const FLD_NM_C3VALUE As String = "C3Value"
    Public Const FLD_NM_C4VALUE As String = "C4Value"
    Public Const FLD_NM_C5VALUE As String = "C5Value"
    Public Const FLD_NM_C6VALUE As String = "C6Value"
    Public Const FLD_NM_C7VALUE As String = "C7Value"
    Public Const FLD_NM_C8VALUE As String = "C8Value"
    Public Const FLD_NM_C9VALUE As String = "C9Value"
    Public Const FLD_NM_C10VALUE As String = "C10Value"
    Public Const FLD_NM_C11VALUE As String = "C11Value"
    Public Const FLD_NM_C12VALUE As String = "C12Value"
    Public Const FLD_NM_C13VALUE As String = "C13Value"
    Public Const FLD_NM_C14VALUE As String = "C14Value"
    Public Const FLD_NM_C15VALUE As String = "C15Value"
    Public Const FLD_NM_C16VALUE As String = "C16Value"
    Public Const FLD_NM_C0FORMULA As String = "C0Formula"
    Public Const FLD_NM_C1FORMULA As String = "C1Formula"
    Public Const FLD_NM_C2FORMULA As String = "C2Formula"
    Public Const FLD_NM_C3FORMULA As String = "C3Formula"
    Public Const FLD_NM_C4FORMULA As String = "C4Formula"
    Public Const FLD_NM_C5FORMULA As String = "C5Formula"
    Public Const FLD_NM_C6FORMULA As String = "C6Formula"
    Public Const FLD_NM_C7FORMULA As String = "C7Formula"
    Public Const FLD_NM_C8FORMULA As String = "C8Formula"
    Public Const FLD_NM_C9FORMULA As String = "C9Formula"
    Public Const FLD_NM_C10FORMULA As String = "C10Formula"
    Public Const FLD_NM_C11FORMULA As String = "C11Formula"
    Public Const FLD_NM_C12FORMULA As String = "C12Formula"
    Public Const FLD_NM_C13FORMULA As String = "C13Formula"
#End Region

    Public Const FLD_NM_TX_UNITS As String = "tx_units"
    Public Const FLD_NM_SCC3 As String = "scc3"
    Public Const FLD_NM_SCC4 As String = "scc4"
    ''' <summary>
    ''' Same text as SUB_REPORT_YR.
    ''' </summary>
    Public Const FLD_NM_SUB_REPORT_YR As String = "report_yr"

#Region "Relationship Names"
    ''' <summary>
    ''' Apart from REL_CUR_REV, relationships come as six Rev and Cur pairs, for scc, pollutant,
    ''' operating schedule, control equipment, permit numbers and pps numbers, whose texts differ
    ''' only in the final _Rev or _Cur.
    ''' </summary>
    Public Const REL_CUR_REV As String = "Rev_Cur"
    Public Const REL_SCC_REV As String = "SCCRel_Rev"
    Public Const REL_POLLUTANT_REV As String = "PollutantRel_Rev"
    Public Const REL_OPERATING_SCHEDULE_REV As String = "Schedule_Rel_Rev"
    Public Const REL_CONTROL_EQUIP_REV As String = "Control_Equipment_Rel_Rev"
    Public Const REL_PERMIT_NBRS_REV As String = "Permit_Number_Rel_Rev"
    Public Const REL_PPS_NBRS_REV As String = "PPS_Rel_Rev"
    Public Const REL_SCC_CUR As String = "SCCRel_Cur"
    Public Const REL_POLLUTANT_CUR As String = "PollutantRel_Cur"
    Public Const REL_OPERATING_SCHEDULE_CUR As String = "Schedule_Rel_Cur"
    Public Const REL_CONTROL_EQUIP_CUR As String = "Control_Equipment_Rel_Cur"
    Public Const REL_PERMIT_NBRS_CUR As String = "Permit_Number_Rel_Cur"
    Public Const REL_PPS_NBRS_CUR As String = "PPS_Rel_Cur"

#End Region


    ''' <summary>
    ''' The folder browser's own message boxes use literal captions rather than this constant.
    ''' </summary>
    Public Const MSG_CAPTION As String = "EAOR"
End Class
