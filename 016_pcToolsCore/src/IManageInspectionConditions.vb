' Declares the service that stores inspection condition values against feature data records and
' computes derived condition numbers. The nested classes give each condition measure an identifier
' and a display name. Callers either post a list of name/value pairs for an FDR, optionally with
' an inspection date, or add, update and delete single measures. ConfirmOrCreateInspection and
' SectionInspectionExists check for, or set up, the inspection those values belong to.
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore
Public Interface IManageInspectionConditions
   ''' <summary>
   ''' The four Cat_ texts parallel the four subgrade category fields in
   ''' SystemTables.SubgradeCategories.
   ''' </summary>
   Class SubgradeCategory
      Public Const UniqueID As String = "subgradecategory"
      Public Const Name As String = "Subgrade Category"
      Public Const Cat_A As String = "Cat A"
      Public Const Cat_B As String = "Cat B"
      Public Const Cat_C As String = "Cat C"
      Public Const Cat_D As String = "Cat D"
   End Class
   Class ACNString
      Public Const UniqueID As String = "ACNString"
      Public Const Name As String = "ACN String"
   End Class
   Class ACNStringFrost
      Public Const UniqueID As String = "ACNStringFrost"
      Public Const Name As String = "ACN String Frost"
   End Class
   Class PCNString
      Public Const UniqueID As String = "PCNString"
      Public Const Name As String = "PCN String"
   End Class
   Class PCNStringFrost
      Public Const UniqueID As String = "PCNStringFrost"
      Public Const Name As String = "PCN String Frost"
   End Class
   Class ACNPCNFrost
      Public Const UniqueID As String = "ACNPCNFrost"
      Public Const Name As String = "ACN/PCN Frost"
   End Class

   Class AGL
      Public Const UniqueID As String = "AGL"
      Public Const Name As String = "Allowable Gross Load"
   End Class
   Class AGLFrost
      Public Const UniqueID As String = "AGLFrost"
      Public Const Name As String = "Allowable Gross Load Frost"
   End Class
   Class AllowablePasses
      Public Const UniqueID As String = "AllowablePasses"
      Public Const Name As String = "Allowable Passes"
   End Class
   Class AllowablePassesFrost
      Public Const UniqueID As String = "AllowablePassesFrost"
      Public Const Name As String = "Allowable Passes Frost"
   End Class

   Class ACNPCN
      ''' <summary>
      ''' Unlike its neighbours, this defines only a UniqueID and no display Name.
      ''' </summary>
      Public Const UniqueID As String = "ACNPCN"
   End Class

   ''' <summary>
   ''' Results come back through the ByRef Out parameters. The In parameters are ByRef too, so an
   ''' implementation may change the caller's variables.
   ''' </summary>
   Sub CalculateCbCrSCI(ByRef InPCI As Double, ByRef InPercentLoadDistress As Double, ByRef OutCb As Double, ByRef OutCr As Double, ByRef OutSCI As Double)
   Sub CalculateCbCr(ByRef InSCI As Double, ByRef OutCb As Double, ByRef OutCr As Double)
   ''' <summary>
   ''' Takes a List of pairs rather than a dictionary, so the same key can appear more than once.
   ''' </summary>
   Function PostConditions(FDR As pcToolsCore.IFeatureDataRecord, ConditionValues As System.Collections.Generic.List(Of System.Collections.Generic.KeyValuePair(Of String, String))) As String
   Function PostConditions(InspectionDate As Date, FDR As pcToolsCore.IFeatureDataRecord, ConditionValues As System.Collections.Generic.List(Of System.Collections.Generic.KeyValuePair(Of String, String))) As String
   Function ConfirmOrCreateInspection(InspectionDate As Date, FDR As pcToolsCore.IFeatureDataRecord) As String
   Function SectionInspectionExists(FDR As pcToolsCore.IFeatureDataRecord) As Boolean
   Function RequiredConditionMeasureExists(UID_Measure As String) As Boolean
   Sub CheckACNPCNSelected()
   Function ConditionMeasureExistsForLocation(FDR As pcToolsCore.IFeatureDataRecord, UID_Measure As String) As Boolean
   Sub DeleteConditionMeasureValue(FDR As pcToolsCore.IFeatureDataRecord, UID_Measure As String)
   Sub DeleteConditionMeasureValues(FDR As pcToolsCore.IFeatureDataRecord, measureUIDs As System.Collections.Generic.IList(Of String))
   Sub AddOrUpdateConditionMeasure(FDR As pcToolsCore.IFeatureDataRecord, InspectionDate As Date, UID_Measure As String, MeasureValue As Double)
   ''' <summary>
   ''' Overloaded on the value's type: a Double argument selects the numeric version and a String
   ''' the text one.
   ''' </summary>
   Sub AddOrUpdateConditionMeasure(FDR As pcToolsCore.IFeatureDataRecord, InspectionDate As Date, UID_Measure As String, MeasureValue As String)
   ''' <summary>
   ''' Takes a Dictionary, so each measure key appears at most once, and its values may be of any
   ''' type.
   ''' </summary>
   Sub AddOrUpdateConditionsForLEEPandAPE(FDR As pcToolsCore.IFeatureDataRecord, InspectionDate As Date, conditionValues As System.Collections.Generic.Dictionary(Of String, Object))
   Sub CreateRequiredPCASEMeasures()

End Interface
End Namespace
