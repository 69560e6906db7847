Namespace ORMappingLight

#Region " FeatureDataRecordAttributes "

    Public Class FeatureDataRecordAttributes
        ''' <summary>
        ''' These texts are the stored category codes that every conversion below matches against.
        ''' Changing one changes which stored records are recognised.
        ''' </summary>
        Private Shared UID_RoadParking As String = "Roadway/Parking"
        Private Shared UID_Airfield As String = "Airfield"
        Private Shared UID_Rigid As String = "Rigid"
        Private Shared UID_Flexible As String = "Flexible"
        Private Shared uid_Unsurfaced As String = "Unsurfaced"

        ''' <summary>
        ''' Unmatched text, including Nothing, falls back to Airfield. An unrecognised code
        ''' therefore cannot be told apart from a real airfield record.
        ''' </summary>
        Public Shared Function UseCategoryUID2UseCategory(UID_UseCategory As String) As pcToolsCore.IFeatureDataRecord.PavementUseCategories
            Select UID_UseCategory
                Case UID_Airfield
                    Return pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield
                Case UID_RoadParking
                    Return pcToolsCore.IFeatureDataRecord.PavementUseCategories.Roadway_Parking
                Case Else
                    Return pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield
            End Select
        End Function

        ''' <summary>
        ''' Categories other than Airfield and Roadway_Parking give Nothing, not a default code, so
        ''' callers must handle a missing code.
        ''' </summary>
        Public Shared Function UseCategory2UseCategoryUID(Use As pcToolsCore.IFeatureDataRecord.PavementUseCategories) As String
            Select Case Use
                Case pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield
                    Return UID_Airfield
                Case pcToolsCore.IFeatureDataRecord.PavementUseCategories.Roadway_Parking
                    Return UID_RoadParking
                Case Else
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' Any category without a text of its own is written as "Flexible". UNKNOWN
        ''' therefore goes out as "Flexible" and comes back as Flexible.
        ''' </summary>
        Public Shared Function SurfaceOrStructureCategory2SurfaceOrStructurecategoryUID(SurfaceCategory As pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories) As String
            Select Case SurfaceCategory
                Case pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid
                    Return UID_Rigid
                Case pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible
                    Return UID_Flexible
                Case pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced
                    Return uid_Unsurfaced
                Case Else 'default to flexible
                    Return UID_Flexible
            End Select
        End Function

        ''' <summary>
        ''' Unmatched text gives UNKNOWN rather than a default. This is the opposite
        ''' policy from the use-category reader above.
        ''' </summary>
        Public Shared Function SurfaceOrStructureCategoryUID2SurfaceOrStructureCategory(CategoryUID As String) As pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories
            Select CategoryUID
                Case UID_Rigid
                    Return pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid
                Case UID_Flexible
                    Return pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible
                Case uid_Unsurfaced
                    Return pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced
                Case Else
                    Return pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN
            End Select
        End Function

    End Class

#End Region

 End Namespace
