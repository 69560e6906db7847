Imports SMS04AddIn.ORMapping
Namespace pcSchema.SystemTables

''' <summary>
''' SystemTable ClassAttribute for the class WorldT mapping to pcPavement company database table WorldT
''' </summary>
Public Class WorldT

    ''' <summary>
    ''' ClassUniqueID and ClassName hold the same text, and neither is the table name. TableName
    ''' below is what names the table in the database.
    ''' </summary>
    Public Const ClassUniqueID As String = "World Temperatures"
    Public Const ClassName As String = "World Temperatures"

    ''' <summary>
    ''' Queries built from these constants use this name, so it must match the stored table name
    ''' exactly.
    ''' </summary>
    Public Const TableName As String = "WorldT"
    ''' <summary>
    ''' The unique-ID column is a different column from the autoincrement Id column below. Do not
    ''' use one where the other is expected.
    ''' </summary>
    Public Const UniqueIDField As String = "UID_WTUniqueID"
    Public Const NameField As String = ""
    Public Const OwnerField As String = ""
    Public Const CommentsPropertyName As String = ""

    'MemberData : Autoincrement
    'MemberJet  : AutoincrementLong
    'MemberAccess  : Long
    'MemberVb  : Long
    Public Const Id As String = "ID"
    Public Const Source As String = "Source"
    Public Const WMO_Number As String = "WMO_Number"
    ''' <summary>
    ''' File Name for Station
    ''' </summary>
    Public Const FileName As String = "FILENAME"
    ''' <summary>
    ''' Station ID
    ''' </summary>
    Public Const StnID As String = "STN_ID"
    ''' <summary>
    ''' STN_NAME is also the station column name in Precip1 (Station_New). The same string therefore
    ''' selects the station name in either table's newer column set.
    ''' </summary>
    Public Const StationName As String = "STN_NAME"
    ''' <summary>
    ''' Country the  stations in located in Upon merge this form is intended to be borders to limit searches otherwise Station ID would be used
    ''' </summary>
    Public Const Country As String = "COUNTRY"
    ''' <summary>
    ''' Elevation is spelled ELEVATION here but ELEV and Elev in Precip1. Column names are not
    ''' shared between the two tables, so always use the constant of the class being queried.
    ''' </summary>
    Public Const Elevation As String = "ELEVATION"
    ''' <summary>
    ''' Years on temp record
    ''' </summary>
    Public Const Yrs_TAvg As String = "YRS_TAVG"
    ''' <summary>
    ''' Year of FDD record
    ''' </summary>
    Public Const Yrs_FDD As String = "YRS_FDD"
    ''' <summary>
    ''' Latitude
    ''' </summary>
    Public Const Latitude As String = "FRACLAT"
    ''' <summary>
    ''' Longitude
    ''' </summary>
    Public Const Longitude As String = "FRACLON"
    ''' <summary>
    ''' Mean Annual Temperature
    ''' </summary>
    Public Const MeanAnnualTemperature As String = "YRLY_TAVG"
    ''' <summary>
    ''' Standard Deviation of MAT
    ''' </summary>
    Public Const Yrly_StDev_TAvg As String = "YRLY_STDEV_TAVG"
    ''' <summary>
    ''' Mean Annual Freezing Degree Days
    ''' </summary>
    Public Const MeanAnnualFreezingDegreeDays As String = "YRLY_AVG_FDD"
    ''' <summary>
    ''' Standard Deviation of MAFDD
    ''' </summary>
    Public Const SDOfMeanAnnualFreezingDegreeDays As String = "YRLY_STDEV_FDD"
    ''' <summary>
    ''' FDD CI 95%
    ''' </summary>
    Public Const FDD_Pct95 As String = "FDD_PCT95"
    ''' <summary>
    ''' FDD CI 90%
    ''' </summary>
    Public Const FDD_Pct90 As String = "FDD_PCT90"
    ''' <summary>
    ''' FDD CI 50%
    ''' </summary>
    Public Const FDD_Pct50 As String = "FDD_PCT50"
    ''' <summary>
    ''' FDD CI 10%
    ''' </summary>
    Public Const FDD_Pct10 As String = "FDD_PCT10"
    ''' <summary>
    ''' FDD CI 05%
    ''' </summary>
    Public Const FDD_Pct05 As String = "FDD_PCT05"
    ''' <summary>
    ''' FDD CI 03%
    ''' </summary>
    Public Const FDD_Pct03 As String = "FDD_PCT03"
    ''' <summary>
    ''' January Average Temperature
    ''' </summary>
    Public Const Jan_TAvg_Average As String = "JAN_TAvg_AVERAGE"
    ''' <summary>
    ''' January Maximum Temperature
    ''' </summary>
    Public Const Jan_TMax_Average As String = "JAN_TMax_AVERAGE"
    ''' <summary>
    ''' January Minimum Temperature
    ''' </summary>
    Public Const Jan_TMin_Average As String = "JAN_TMin_AVERAGE"
    ''' <summary>
    ''' July Average Temperature
    ''' </summary>
    Public Const Jul_TAvg_Average As String = "JUL_TAvg_AVERAGE"
    ''' <summary>
    ''' July Maximum Temperature
    ''' </summary>
    Public Const Jul_TMax_Average As String = "JUL_TMax_AVERAGE"
    ''' <summary>
    ''' July Minimum Temperature
    ''' </summary>
    Public Const Jul_TMin_Average As String = "JUL_TMin_AVERAGE"
    ''' <summary>
    ''' Highest Maximum Temperature on record
    ''' </summary>
    Public Const Hi_TMax As String = "Hi_TMax"
    ''' <summary>
    ''' Lowest Minimum Temperature on record
    ''' </summary>
    Public Const Lo_TMin As String = "Lo_TMin"
    ''' <summary>
    ''' Years on the water equivalent record
    ''' </summary>
    Public Const Yrs_Freeze As String = "yrs_freeze"
    ''' <summary>
    ''' Average beginning of freezing season
    ''' </summary>
    Public Const Average_Start As String = "average_start"
    ''' <summary>
    ''' Standard Deviation of the beginning of the freezing season
    ''' </summary>
    Public Const StDev_Start As String = "stdev_start"
    ''' <summary>
    ''' Last recorded beginning of freezing season
    ''' </summary>
    Public Const Late_Start As String = "late_start"
    ''' <summary>
    ''' First recorded beginning of freezing season
    ''' </summary>
    Public Const Early_Start As String = "early_start"
    ''' <summary>
    ''' Average end of freezing season
    ''' </summary>
    Public Const Average_Stop As String = "average_stop"
    ''' <summary>
    ''' Standard Deviation of the end of the freezing season
    ''' </summary>
    Public Const StDev_Stop As String = "stdev_stop"
    ''' <summary>
    ''' Last recorded end of freezing season
    ''' </summary>
    Public Const Late_Stop As String = "late_stop"
    ''' <summary>
    ''' First recorded end of freezing season
    ''' </summary>
    Public Const Early_Stop As String = "early_stop"
    ''' <summary>
    ''' Mean Length of Freezing Season
    ''' </summary>
    Public Const MeanLengthOfFreezingSeason As String = "MLFS"
    ''' <summary>
    ''' Standard Deviation of the length of the freezing season
    ''' </summary>
    Public Const SDOfLengthOfFreezingSeason As String = "StDev_LFS"
    ''' <summary>
    ''' Mean Heating Degree Days per Year
    ''' </summary>
    Public Const MeanHeatingDegreeDaysPerYear As String = "YRLY_AVG_HDD"
    ''' <summary>
    ''' Standard Daviation of the mean heating degree days per year
    ''' </summary>
    Public Const SDOfMeanHeatingDegreeDaysPerYear As String = "YRLY_STDEV_HDD"
    ''' <summary>
    ''' HDD CI 95%
    ''' </summary>
    Public Const HDD_Pct95 As String = "HDD_PCT95"
    ''' <summary>
    ''' HDD CI 90%
    ''' </summary>
    Public Const HDD_Pct90 As String = "HDD_PCT90"
    ''' <summary>
    ''' HDD CI 50%
    ''' </summary>
    Public Const HDD_Pct50 As String = "HDD_PCT50"
    ''' <summary>
    ''' HDD CI 10%
    ''' </summary>
    Public Const HDD_Pct10 As String = "HDD_PCT10"
    ''' <summary>
    ''' HDD CI 05%
    ''' </summary>
    Public Const HDD_Pct05 As String = "HDD_PCT05"
    ''' <summary>
    ''' HDD CI 03%
    ''' </summary>
    Public Const HDD_Pct03 As String = "HDD_PCT03"
    ''' <summary>
    ''' Numbers of yrs for Average Freeze Index, and  Average Thaw Index
    ''' </summary>
    Public Const Yrs_FT As String = "YRS_FT"
    ''' <summary>
    ''' Average Freeze Index Temperature
    ''' </summary>
    Public Const FT_Avg As String = "FT_Avg"
    ''' <summary>
    ''' Standard Deviation for Average Freeze Index Temperature
    ''' </summary>
    Public Const FT_StDev As String = "FT_STDEV"
    ''' <summary>
    ''' Average January Temperature
    ''' </summary>
    Public Const Jan_Avg_Temp As String = "JAN_AVG_TEMP"
    ''' <summary>
    ''' Average February Temperature
    ''' </summary>
    Public Const Feb_Avg_Temp As String = "FEB_AVG_TEMP"
    ''' <summary>
    ''' Average March Temperature
    ''' </summary>
    Public Const Mar_Avg_Temp As String = "MAR_AVG_TEMP"
    ''' <summary>
    ''' Average April Temperaure
    ''' </summary>
    Public Const Apr_Avg_Temp As String = "APR_AVG_TEMP"
    ''' <summary>
    ''' Average May Temperature
    ''' </summary>
    Public Const May_Avg_Temp As String = "MAY_AVG_TEMP"
    ''' <summary>
    ''' Average June Temperature
    ''' </summary>
    Public Const Jun_Avg_Temp As String = "JUN_AVG_TEMP"
    ''' <summary>
    ''' Average July Temperature
    ''' </summary>
    Public Const Jul_Avg_Temp As String = "JUL_AVG_TEMP"
    ''' <summary>
    ''' Average August Temperature
    ''' </summary>
    Public Const Aug_Avg_Temp As String = "AUG_AVG_TEMP"
    ''' <summary>
    ''' Average September Temperature
    ''' </summary>
    Public Const Sep_Avg_Temp As String = "SEP_AVG_TEMP"
    ''' <summary>
    ''' Average October Temperature
    ''' </summary>
    Public Const Oct_Avg_Temp As String = "OCT_AVG_TEMP"
    ''' <summary>
    ''' Average November Temperature
    ''' </summary>
    Public Const Nov_Avg_Temp As String = "NOV_AVG_TEMP"
    ''' <summary>
    ''' Average December Temperature
    ''' </summary>
    Public Const Dec_Avg_Temp As String = "DEC_AVG_TEMP"
    ''' <summary>
    ''' Average Maximum January Temperature
    ''' </summary>
    Public Const Jan_Max_Temp As String = "JAN_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum February Temperature
    ''' </summary>
    Public Const Feb_Max_Temp As String = "FEB_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum March Temperature
    ''' </summary>
    Public Const Mar_Max_Temp As String = "MAR_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum April Temperature
    ''' </summary>
    Public Const Apr_Max_Temp As String = "APR_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum May Temperature
    ''' </summary>
    Public Const May_Max_Temp As String = "MAY_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum June Temperature
    ''' </summary>
    Public Const Jun_Max_Temp As String = "JUN_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum July Temperature
    ''' </summary>
    Public Const Jul_Max_Temp As String = "JUL_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum August Temperature
    ''' </summary>
    Public Const Aug_Max_Temp As String = "AUG_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum September Temperature
    ''' </summary>
    Public Const Sep_Max_temp As String = "SEP_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum October Temperature
    ''' </summary>
    Public Const Oct_Max_Temp As String = "OCT_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum November Temperature
    ''' </summary>
    Public Const Nov_Max_Temp As String = "NOV_MAX_TEMP"
    ''' <summary>
    ''' Average Maximum December Temperature
    ''' </summary>
    Public Const Dec_Max_Temp As String = "DEC_MAX_TEMP"
    ''' <summary>
    ''' Average Minimum January Temperature
    ''' </summary>
    Public Const Jan_Min_Temp As String = "JAN_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum February Temperature
    ''' </summary>
    Public Const Feb_Min_Temp As String = "FEB_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum March Temperature
    ''' </summary>
    Public Const Mar_Min_Temp As String = "MAR_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum April Temperature
    ''' </summary>
    Public Const Apr_Min_Temp As String = "APR_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum May Temperature
    ''' </summary>
    Public Const May_Min_Temp As String = "MAY_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum June Temperature
    ''' </summary>
    Public Const Jun_Min_Temp As String = "JUN_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum July Temperature
    ''' </summary>
    Public Const Jul_Min_Temp As String = "JUL_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum August Temperature
    ''' </summary>
    Public Const Aug_Min_Temp As String = "AUG_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum September Temperature
    ''' </summary>
    Public Const Sep_Min_Temp As String = "SEP_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum October Temperature
    ''' </summary>
    Public Const Oct_Min_Temp As String = "OCT_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum November Temperature
    ''' </summary>
    Public Const Nov_Min_Temp As String = "NOV_MIN_TEMP"
    ''' <summary>
    ''' Average Minimum December Temperature
    ''' </summary>
    Public Const Dec_Min_Temp As String = "DEC_MIN_TEMP"
    ''' <summary>
    ''' First year of requested temperature data range.
    ''' </summary>
    Public Const Req_Start_Date As String = "REQ_START_DATE"
    ''' <summary>
    ''' Last year of requested temperature data range.
    ''' </summary>
    Public Const Req_End_Date As String = "REQ_END_DATE"
    ''' <summary>
    ''' First year of actual temperature data range.
    ''' </summary>
    Public Const Actual_Start_Date As String = "ACTUAL_START_DATE"
    ''' <summary>
    ''' Last year of actual temperature data range.
    ''' </summary>
    Public Const Actual_End_Date As String = "ACTUAL_END_DATE"
    ''' <summary>
    ''' The maximum number of annual temperature data which where requested.
    ''' </summary>
    Public Const Nom_Data As String = "NOM_DATA"
    ''' <summary>
    ''' The number of annual temperature data which were actually determined.
    ''' </summary>
    Public Const Actual_Data As String = "ACTUAL_DATA"
    ''' <summary>
    ''' Here Provided A Percentage Of How Closely The Determined Data Fits The Required
    ''' </summary>
    Public Const CI As String = "CI"
    ''' <summary>
    ''' Two Ratios For The Station Which Can Be Used To Select Similar Stations To The Site Weather Station
    ''' </summary>
    Public Const dTratio_max As String = "dTratio_max"
    ''' <summary>
    ''' Two Ratios For The Station Which Can Be Used To Select Similar Stations To The Site Weather Station
    ''' </summary>
    Public Const dTratio_min As String = "dTratio_min"
    ''' <summary>
    ''' Number of Years the Water Equivalent has below .03 inches
    ''' </summary>
    Public Const F97 As String = "F97"
    ''' <summary>
    ''' New ST/Pro field imported from countriesR
    ''' </summary>
    Public Const StateAndProvince_New As String = "STATE/PROVINCE"
    ''' <summary>
    ''' Country and State connected
    ''' </summary>
    Public Const CountryAndState_New As String = "CountryAndState"
    ''' <summary>
    ''' New Metric field imported from WorldTR
    ''' </summary>
    Public Const Metric As String = "Metric"
End Class

''' <summary>
''' SystemTable ClassAttribute for the class Precip1 mapping to pcPavement company database table Precip1
''' </summary>
Public Class Precip1

    ''' <summary>
    ''' As in WorldT, ClassUniqueID and ClassName hold the same text, and neither is the table name.
    ''' </summary>
    Public Const ClassUniqueID As String = "World Precipation"
    Public Const ClassName As String = "World Precipation"

    Public Const TableName As String = "Precip1"
    ''' <summary>
    ''' This unique-ID column is separate from the autoincrement Id column below.
    ''' </summary>
    Public Const UniqueIDField As String = "UID_P1UniqueID"
    Public Const NameField As String = ""
    Public Const OwnerField As String = ""
    Public Const CommentsPropertyName As String = ""

    'MemberData : Autoincrement
    'MemberJet  : AutoincrementLong
    'MemberAccess  : Long
    'MemberVb  : Long
    Public Const Id As String = "ID"
    ''' <summary>
    ''' Country and Region have no _New counterpart. The newer column set carries
    ''' StateAndProvince_New and CountryAndState_New instead.
    ''' </summary>
    Public Const Country As String = "COUNTRY"
    Public Const Region As String = "REGION"
    Public Const Station As String = "STATION"
    Public Const Latitude As String = "LAT"
    ''' <summary>
    ''' LONG is also a SQL data type keyword, so a query that uses this column name may need it
    ''' delimited.
    ''' </summary>
    Public Const Longitude As String = "LONG"
    Public Const Elevation As String = "ELEV"
    ''' <summary>
    ''' The stored column names here do not follow the constant names; NumberOfYearsRecorded maps to
    ''' MAT. Always go through the constant rather than deriving a column from its name. Its
    ''' counterpart in the newer set is RecYrs.
    ''' </summary>
    Public Const NumberOfYearsRecorded As String = "MAT"
    ''' <summary>
    ''' Daily1Year through Daily100Year map to short codes that do not echo their names. Their
    ''' counterparts in the newer set are Dly_1yr through Dly_100yr, in the same order.
    ''' </summary>
    Public Const Daily1Year As String = "DLFS"
    Public Const Daily2Year As String = "MFT"
    Public Const Daily5Year As String = "MAXFT"
    Public Const Daily10Year As String = "MDFI"
    Public Const Daily25Year As String = "EDFI"
    Public Const Daily50Year As String = "DAFI"
    Public Const Daily100Year As String = "MAFI"
    ''' <summary>
    ''' New Metric field imported from countriesR (cm/m)
    ''' </summary>
    Public Const Metric As String = "Metric"
    ''' <summary>
    ''' New STate/Provinces field imported from countriesR
    ''' </summary>
    Public Const StateAndProvince_New As String = "STATE/PROVINCE"
    ''' <summary>
    ''' Country and State connected
    ''' </summary>
    Public Const CountryAndState_New As String = "CountryAndState"
    ''' <summary>
    ''' This starts a second set of column names for the same fields, each paired with an older
    ''' constant above (Station with Station_New, Latitude with Latitude_New, and so on). Code
    ''' reading the table must pick the set that matches the columns actually present.
    ''' </summary>
    Public Const Station_New As String = "STN_NAME"
    ''' <summary>
    ''' fracLat and fracLon differ from WorldT's FRACLAT and FRACLON only in letter case.
    ''' </summary>
    Public Const Latitude_New As String = "fracLat"
    Public Const Longitude_New As String = "fracLon"
    ''' <summary>
    ''' Elev differs from ELEV above only in letter case. Where column names are matched without
    ''' regard to case, Elevation and Elevation_New name the same column.
    ''' </summary>
    Public Const Elevation_New As String = "Elev"
    ''' <summary>
    ''' RecYrs pairs with NumberOfYearsRecorded, which is stored as MAT.
    ''' </summary>
    Public Const NumberOfyearsRecorded_New As String = "RecYrs"
    ''' <summary>
    ''' Each Dly_Nyr constant pairs with the DailyNYear constant above, for N of 1, 2, 5, 10, 25, 50
    ''' and 100 years.
    ''' </summary>
    Public Const Daily1Year_New As String = "Dly_1yr"
    Public Const Daily2Year_New As String = "Dly_2yr"
    Public Const Daily5Year_New As String = "Dly_5yr"
    Public Const Daily10Year_New As String = "Dly_10yr"
    Public Const Daily25Year_New As String = "Dly_25yr"
    Public Const Daily50Year_New As String = "Dly_50yr"
    Public Const Daily100Year_New As String = "Dly_100yr"
End Class

End Namespace
