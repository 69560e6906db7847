' Reads one drainage station record from a DataRow and presents it in the user's chosen units. The
' row may use either of two column layouts: every reader asks for an old column name, and
' RowValueFromOldOrNewColumnName falls back to the newer name through
' OldColumnNameToNewColumnName. Depths and elevation are stored metric. Each has a private raw
' reader, a public eng converter, and a u property that picks one by mUnitsIndicator and rounds
' the English result. UnitsLengthPerTime supplies the matching label.
Namespace StaticDrainageData
Public Class DrainageStationInformation
  Inherits SerializableDatasetData
  Private mUnitsIndicator As IManageUnitsUserSelection
  ''' <summary>
  ''' Used by the DW application when reading the XML received from the client.
  ''' </summary>
  Public Sub New(ByRef Row As Global.System.Data.DataRow, ByVal UnitsIndicator As IManageUnitsUserSelection)
    ' The base class keeps the row as mRow for the readers below; UnitsIndicator must be set
    ' before any u-prefixed property or UnitsLengthPerTime is read.
    MyBase.New(Row)
    mUnitsIndicator = UnitsIndicator
  End Sub

  ''' <summary>
  ''' Used by the client application when sending nested data to the host using a serialized XML dataset 
  ''' </summary>
  Public Sub New(ByVal xmlValue As String, ByVal UnitsIndicator As IManageUnitsUserSelection)
    ' The XML is turned into a row by GetDataRow inline, because MyBase.New has to be the first
    ' statement.
    MyBase.New(GetDataRow(xmlValue))
    mUnitsIndicator = UnitsIndicator
  End Sub
  ''' <summary>
  ''' A column with the old name wins if the table has one; otherwise the mapped name is read.
  ''' Example: a table with STN_NAME but no STATION makes Station read STN_NAME. If neither column
  ''' exists, the DataRow indexer throws.
  ''' </summary>
  Private Function RowValueFromOldOrNewColumnName(ByVal oldColumnName As String) As Object
    If mRow.Table.Columns.Contains(oldColumnName) Then
      Return mRow(oldColumnName)
    Else
      Return mRow(OldColumnNameToNewColumnName(oldColumnName))
    End If
  End Function
  ''' <summary>
  ''' An unlisted name comes back unchanged, so its lookup reads the same column whichever branch is
  ''' taken.
  ''' </summary>
  Private Function OldColumnNameToNewColumnName(ByVal oldColumnName As String) As String
    Select Case oldColumnName
      Case "REGION"
        Return "CountryAndState"
      Case "STATION"
        Return "STN_NAME"
      Case "LAT"
        Return "fracLat"
      Case "LONG"
        Return "fracLon"
      Case "ELEV"
        Return "Elev"
      Case "MAT"
        Return "RecYrs"
      Case "DLFS"
        Return "Dly_1yr"
      Case "MFT"
        Return "Dly_2yr"
      Case "MAXFT"
        Return "Dly_5yr"
      Case "MDFI"
        Return "Dly_10yr"
      Case "EDFI"
        Return "Dly_25yr"
      Case "DAFI"
        Return "Dly_50yr"
      Case "MAFI"
        Return "Dly_100yr"
      Case Else
        Return oldColumnName
    End Select
  End Function
  ''' <summary>
  ''' Reads REGION, or CountryAndState in the newer layout.
  ''' </summary>
  Public ReadOnly Property Region() As String
    Get
      Return SMS04.ApplicationAddIns.AllowNull.StringValue(RowValueFromOldOrNewColumnName("REGION"))
    End Get
  End Property
  Public ReadOnly Property Station() As String
    Get
      Return SMS04.ApplicationAddIns.AllowNull.StringValue(RowValueFromOldOrNewColumnName("STATION"))
    End Get
  End Property
  ''' <summary>
  ''' Metric users get the stored value unrounded; English users get feet rounded to a whole number,
  ''' e.g. 100 becomes 328.083 and then 328.
  ''' </summary>
  Public ReadOnly Property uElevation() As Double
    Get
      If mUnitsIndicator.IsEnglishUnitsUser Then
        Return Math.Round(engElevation, 0)
      Else
        Return Elevation
      End If
    End Get
  End Property
  Private ReadOnly Property Elevation() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("ELEV"))
    End Get
  End Property
  ''' <summary>
  ''' The factor 3.28083 converts metres to feet; this value is not rounded.
  ''' </summary>
  Public ReadOnly Property engElevation() As Double
    Get
      Return Elevation * 3.28083
    End Get
  End Property
  ''' <summary>
  ''' Latitude, longitude and years recorded come from LAT/fracLat, LONG/fracLon and MAT/RecYrs and
  ''' ignore the units setting.
  ''' </summary>
  Public ReadOnly Property Latitude() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("LAT"))    'LAT
    End Get
  End Property
  Public ReadOnly Property Longitude() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("LONG"))    'LONG
    End Get
  End Property
  Public ReadOnly Property NumberOfYearsRecorded() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("MAT"))    'MAT
    End Get

  End Property
  ''' <summary>
  ''' Every uDaily property follows this pattern: metric users get the raw value, English users get
  ''' it divided by 25.4 and rounded to two decimals, e.g. 30 becomes 1.1811 and then 1.18.
  ''' </summary>
  Public ReadOnly Property uDaily1Year() As Double
    Get
      If mUnitsIndicator.IsEnglishUnitsUser Then
        Return Math.Round(engDaily1Year, 2)
      Else
        Return Daily1Year
      End If
    End Get
  End Property
  ''' <summary>
  ''' Reads DLFS, or Dly_1yr in the newer layout.
  ''' </summary>
  Private ReadOnly Property Daily1Year() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("DLFS"))    'DLFS 
    End Get
  End Property
  ''' <summary>
  ''' Dividing by 25.4 converts millimetres to inches; the eng values are not rounded.
  ''' </summary>
  Public ReadOnly Property engDaily1Year() As Double
    Get
      Return Daily1Year / 25.4
    End Get
  End Property
  Public ReadOnly Property uDaily2Year() As Double
    Get
      If mUnitsIndicator.IsEnglishUnitsUser Then
        Return Math.Round(engDaily2Year, 2)
      Else
        Return Daily2Year
      End If
    End Get
  End Property
  ''' <summary>
  ''' Reads MFT, or Dly_2yr.
  ''' </summary>
  Private ReadOnly Property Daily2Year() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("MFT"))  'MFT
    End Get
  End Property
  Public ReadOnly Property engDaily2Year() As Double
    Get
      Return Daily2Year / 25.4
    End Get
  End Property
  Public ReadOnly Property uDaily5Year() As Double
    Get
      If mUnitsIndicator.IsEnglishUnitsUser Then
        Return Math.Round(engDaily5Year, 2)
      Else
        Return Daily5Year
      End If
    End Get
  End Property
  ''' <summary>
  ''' Reads MAXFT, or Dly_5yr.
  ''' </summary>
  Private ReadOnly Property Daily5Year() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("MAXFT"))     'MAXFT  
    End Get
  End Property
  Public ReadOnly Property engDaily5Year() As Double
    Get
      Return Daily5Year / 25.4
    End Get
  End Property
  Public ReadOnly Property uDaily10Year() As Double
    Get
      If mUnitsIndicator.IsEnglishUnitsUser Then
        Return Math.Round(engDaily10Year, 2)
      Else
        Return Daily10Year
      End If
    End Get
  End Property
  ''' <summary>
  ''' Reads MDFI, or Dly_10yr.
  ''' </summary>
  Private ReadOnly Property Daily10Year() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("MDFI"))  'MDFI
    End Get
  End Property
  Public ReadOnly Property engDaily10Year() As Double
    Get
      Return Daily10Year / 25.4
    End Get
  End Property
  Public ReadOnly Property uDaily25Year() As Double
    Get
      If mUnitsIndicator.IsEnglishUnitsUser Then
        Return Math.Round(engDaily25Year, 2)
      Else
        Return Daily25Year
      End If
    End Get
  End Property
  ''' <summary>
  ''' Reads EDFI, or Dly_25yr.
  ''' </summary>
  Private ReadOnly Property Daily25Year() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("EDFI"))
    End Get
  End Property
  Public ReadOnly Property engDaily25Year() As Double
    Get
      Return Daily25Year / 25.4
    End Get
  End Property
  Public ReadOnly Property uDaily50Year() As Double
    Get
      If mUnitsIndicator.IsEnglishUnitsUser Then
        Return Math.Round(engDaily50Year, 2)
      Else
        Return Daily50Year
      End If
    End Get
  End Property
  ''' <summary>
  ''' Reads DAFI, or Dly_50yr.
  ''' </summary>
  Private ReadOnly Property Daily50Year() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("DAFI"))   'DAFI
    End Get
  End Property
  Public ReadOnly Property engDaily50Year() As Double
    Get
      Return Daily50Year / 25.4
    End Get
  End Property
  Public ReadOnly Property uDaily100Year() As Double
    Get
      If mUnitsIndicator.IsEnglishUnitsUser Then
        Return Math.Round(engDaily100Year, 2)
      Else
        Return Daily100Year
      End If
    End Get
  End Property
  ''' <summary>
  ''' Reads MAFI, or Dly_100yr.
  ''' </summary>
  Private ReadOnly Property Daily100Year() As Double
    Get
      Return Utilities.DoubleFromRowItemInvariant(RowValueFromOldOrNewColumnName("MAFI"))   'MAFI
    End Get
  End Property
  Public ReadOnly Property engDaily100Year() As Double
    Get
      Return Daily100Year / 25.4
    End Get
  End Property
  ''' <summary>
  ''' Tests the same flag as the u properties, so the label always matches the units of the numbers
  ''' shown beside it.
  ''' </summary>
  Public ReadOnly Property UnitsLengthPerTime() As String
    Get
      If mUnitsIndicator.IsEnglishUnitsUser Then
        Return "(in/h)"
      Else
        Return "(mm/h)"
      End If
    End Get
  End Property
End Class

End Namespace
