' Gives the table, key, owner and column names of the Precipitation table as constants, so rows
' are built and read through these names.
Imports System.data
Namespace pc07.DD.pcSchema.Precipitation
   Public Class Precipitation

      Public Const ClassUniqueID As String = "Precipitation"
      Public Const ClassName As String = "Precipitation"
      Public Const TableName As String = "Precipitation"
      Public Const UniqueIDField As String = "ID"
      Public Const OwnerField As String = "UID_PrecipIDProject"

      Public Const NameFieldName As String = ""

      Public Const CommentsPropertyName As String = ""

      ''' <summary>
      ''' Each constant's value is its own name, which is the exact column name used in the table.
      ''' </summary>
      Public Const ID_Code = "ID_Code"
      Public Const Country = "Country"
      Public Const STN_Name = "STN_Name"
      Public Const fracLat = "fracLat"
      Public Const fracLon = "fracLon"
      Public Const Elev = "Elev"
      Public Const RecYrs = "RecYrs"
      Public Const Dly_1yr = "Dly_1yr"
      Public Const Dly_2yr = "Dly_2yr"
      Public Const Dly_5yr = "Dly_5yr"
      Public Const Dly_10yr = "Dly_10yr"
      Public Const Dly_25yr = "Dly_25yr"
      Public Const Dly_50yr = "Dly_50yr"
      Public Const Dly_100yr = "Dly_100yr"
      Public Const Dly_200yr = "Dly_200yr"
      Public Const Dly_500yr = "Dly_500yr"
      Public Const Dly_1000yr = "Dly_1000yr"
      Public Const Island = "Island"

   End Class

End Namespace
