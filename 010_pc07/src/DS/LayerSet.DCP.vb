' Models one DCP layer set: its stored fields, its layers and its links to DCP tests. Layers live
' in a DCP_Layers collection that is created on first use and shared by the layer accessor and XML
' read/write. Scalar fields go through the base class's typed value accessors, and test links are
' rows in the DCPTestToLayerModelMapping table. Layer breaking and CBR recalculation are handed to
' EngineeringModule.DCP.LayerSet. After the layers are generated, this class fills in default
' layer types and materials, numbers each layer's position within its category, and saves.
Imports pcToolsCore
Imports SMS04
Imports SMS04AddIn.ORMapping
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04AddIn
Imports SMS04AddIns

Namespace DS

    ''' <summary>
    ''' Implements both the add-in layer-set interface and the EngineeringModule.DCP one, so the
    ''' same object can be cast and passed to the EngineeringModule.DCP.LayerSet routines used for
    ''' auto-generation and CBR recalculation.
    ''' </summary>
    Public Class DCP_LayerSet
        Inherits pc07.ORMappingLight.LayerSet(Of IAmADCPLayerModelEvaluation, IAmADCPLayer, EngineeringModule.DCP.IAmADCPLayer)
        Implements IAmADCPLayerSet, EngineeringModule.DCP.IAmADCPLayerSet


        ''' <summary>
        ''' Backing field for JoinLayersTolerance; it starts at 0 and, unlike the other scalar
        ''' properties, is held in this field rather than read through DoubleValue.
        ''' </summary>
        Private _JoinTolerance As Double = 0

        Protected Overrides Sub DeleteThisLayer(Layer As ILayer)
            LayersCollection.Delete(Layer, True)
        End Sub

        Public Overloads Property JoinLayersTolerance As Double Implements EngineeringModule.DCP.IAmADCPLayerSet.JoinLayersTolerance
            Get
                Return _JoinTolerance
            End Get
            Set(value As Double)
                _JoinTolerance = value
            End Set
        End Property

        ''' <summary>
        ''' The optional value 99 is a sentinel meaning no type was requested, so the layer keeps
        ''' whatever type the collection gives it.
        ''' </summary>
        Protected Overrides Function AddNewItemLayersetSpecific(Optional newLayerTypeID As LayerTypes.TypeIDs = 99) As pcToolsCore.ILayer
            Dim newLayer As IAmADCPLayer
            ' The new layer comes from this set's own layers collection, so it already belongs to
            ' this set before its values are set.
            newLayer = LayersCollection.AddNewItem("", True)
            If newLayerTypeID <> 99 Then newLayer.LayerTypeID = newLayerTypeID
            ' -1 is written into the four strength values here; ClearSurfaceStrengths writes the
            ' same -1 marker into surface layers.
            newLayer.CBR = -1.0#
            newLayer.engBackCalcModulus = -1.0#
            newLayer.engBearingCapacity = -1.0#
            newLayer.engEffectiveK = -1.0#
            Return newLayer
        End Function

        Protected Overrides Sub RemoveItem(Layer As ILayer)
            LayersCollection.Delete(Layer, True)
        End Sub

        Protected Overloads Overrides Function CalculateControllingVehicle(L As pcToolsCore.ILayerSet, TP As pcToolsCore.ITrafficPattern, subgradeStrength As Double, Vehicles As System.Collections.Generic.IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle)) As pcToolsCore.OnTheFlyTrafficPatternResults
            Throw New NotImplementedException()
        End Function

        Protected Overrides Sub PatternCalculation(Vehicles As IDictionary(Of String, IVehicle), Scenario As ILayerSet, Pattern As ITrafficPattern, Progress As IProgress(Of Tuple(Of String, Integer)))
        End Sub

        Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
            MyBase.InitializeCreateNewItemDefaultProperties()
        End Sub

        Protected Overrides Sub OnSYS_DirtyChange(OldDirty As Boolean, NewDirty As Boolean)
        End Sub

        ''' <summary>
        ''' Runs the base copy first, then copies every layer of the source in the source's
        ''' RelativeLayerNumber order.
        ''' </summary>
        Protected Overrides Sub CopyPropertiesFromSource(srcDataRow As System.Data.DataRow, srcObject As SMS04.ApplicationAddIns.IHaveIdentity)
            MyBase.CopyPropertiesFromSource(srcDataRow, srcObject)
            ' Saves the properties just copied from the source before any layers are added to this
            ' set.
            SaveChanges()
            ' Implicit conversion: srcObject must implement IAmADCPLayerSet, otherwise this throws
            ' an InvalidCastException before any layer is copied.
            Dim ls As IAmADCPLayerSet = srcObject
            Me.SYS_Dirty = True
            For Each layer As IAmADCPLayer In ls.OrderedLayers
                Me.LayersCollection.CopyAndAddNewItem("", layer)
            Next
        End Sub

        ''' <summary>
        ''' Removes the set from its owner and then deletes every test-mapping row that points at
        ''' it, so TestIds for this UID comes back empty afterwards.
        ''' </summary>
        Public Overrides Sub Delete() Implements IAmADCPLayerSet.Delete
            ' The UID is read once, before the owner's collection deletes this object, and is
            ' reused in the query below.
            Dim currentLayerSetID As String = Me.UniqueID
            Me.Owner.DCP_LayersetsCollection.Delete(Me, True)
            ' Single quotes in the UID are doubled so the value stays inside the SQL string
            ' literal.
            Dim dsDCPTestLayerModel = Me.DataAdapter.OpenDataset("select * from [DCPTestToLayerModelMapping] " &
                                 "where [UID_DCPTst2LayerModelLayerModelUID] = '" & Replace(currentLayerSetID, "'", "''") & "'")
            For Each row As System.Data.DataRow In dsDCPTestLayerModel.Tables(0).Rows
                row.Delete()
            Next
            ' Rows were only marked deleted in the loop; this call writes those deletions back to
            ' the table, keyed on UID_DCPTst2LayerModel.
            Me.DataAdapter.UpdateTableData(dsDCPTestLayerModel, "", "DCPTestToLayerModelMapping", "UID_DCPTst2LayerModel")
        End Sub

        'Recalculates the control values for the current layerset that have been manually added to a layerset.
        'Returns true if the calculation was done, false if not.
        Public Function RecalculateManualLayerCBRs(DCPTests As IEnumerable(Of IAmADCPTest), pAverageID As IAmADCPLayerSet.CBRLayerCalculationOptions, ErrorLoggingKey As Object) As Boolean Implements IAmADCPLayerSet.RecalculateManualLayerCBRs
            Return RecalculateManualLayerCBRs(DCPTests, Me, pAverageID, ErrorLoggingKey)
        End Function

        'Recalculates the control values for the current layerset that have been manually added to a layerset.
        'Returns true if the calculation was done, false if not.
        Public Function RecalculateManualLayerCBRs(DCPTests As IEnumerable(Of IAmADCPTest), DCPLayerset As IAmADCPLayerSet, pAverageID As EngineeringModule.CBRLayerCalculationOptions, ErrorLoggingKey As Object) As Boolean
            ' Any failure inside this block, including one thrown by the engineering module, is
            ' logged to the user rather than rethrown.
            Try
                ' Two or more tests go to the list overload; exactly one goes to the single-test
                ' overload. With no tests, First throws and the exception is logged by the Catch
                ' below.
                If DCPTests.Count > 1 Then
                    EngineeringModule.DCP.LayerSet.RecalculateManualLayerCBRs(DCPTests.Cast(Of EngineeringModule.DCP.IAmADCPTest).ToList, CType(DCPLayerset, EngineeringModule.DCP.IAmADCPLayerSet), pAverageID)
                Else
                    EngineeringModule.DCP.LayerSet.RecalculateManualLayerCBRs(DCPTests.Cast(Of EngineeringModule.DCP.IAmADCPTest).First, CType(DCPLayerset, EngineeringModule.DCP.IAmADCPLayerSet), pAverageID)
                End If

            Catch ex As Exception
                ' The logged location is built from the reflected type and method name, so it
                ' reads as this class's full name followed by RecalculateManualLayerCBRs.
                SMS.LogErrorToUser(System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, ErrorLoggingKey, ex)
            End Try
            ' Runs whether or not the recalculation succeeded, so surface layers without a CBR
            ' range always end up with -1 strengths. The function then returns True in both cases.
            ClearSurfaceStrengths(DCPLayerset)
            Return True
        End Function

        ''' <summary>
        ''' Affects only surface or overlay layers whose layer type has CBRNotApplicable as its
        ''' range category; all other layers keep their values.
        ''' </summary>
        Private Sub ClearSurfaceStrengths(DCPLayerset As IAmADCPLayerSet)
            ' Uses a non-short-circuit Or, so both IsSurface and IsOverlay are evaluated for every
            ' layer.
            For Each mLayer In DCPLayerset.LayersCollection.Where(Function(l) (l.IsSurface Or l.IsOverlay) And l.LayerType.CBRRangeCategory = LayerTypes.CBRRangeCategory.CBRNotApplicable)
                mLayer.CBR = -1.0#
                mLayer.BearingCapacity = -1.0#
                mLayer.KValue = -1.0#
                mLayer.Modulus = -1.0#
            Next
        End Sub

        'Automatically generates the layers with a specified number of control layers.
        Public Function AutoGenerateLayers(ErrorLoggingKey As Object, DCPTests As IEnumerable(Of IAmADCPTest), pAverageID As IAmADCPLayerSet.CBRLayerCalculationOptions, numLayers As Integer, Optional surfaceCategoryID As String = "") As Boolean Implements IAmADCPLayerSet.AutoGenerateLayers
            'Get the surface depth
            Dim surfaceDepth As Double = If(DCPTests.Where(Function(t) t.SurfaceDepth > 0).OrderBy(Function(t2) t2.SurfaceDepth).FirstOrDefault?.SurfaceDepth, 0)
            ' surfaceDepth is the smallest positive SurfaceDepth among the tests, or 0 if none has
            ' one. For example, depths of 0, 3 and 5 give 3, so HasSurface is True.
            Dim HasSurface As Boolean = surfaceDepth > 0

            ' A caller-supplied category is kept only when a surface exists. Without a surface the
            ' category is forced to "Unsurfaced", whatever was passed in.
            If HasSurface And surfaceCategoryID = "" Then
                surfaceCategoryID = "Flexible"
            ElseIf Not HasSurface Then
                surfaceCategoryID = "Unsurfaced"
            End If

            'Add new layers
            AutoGenerateDCPLayers(DCPTests, pAverageID, numLayers, surfaceDepth, ErrorLoggingKey)

            'Set layer types to defaults
            If OrderedLayers.Count > 0 Then
                SetLayerTypesAndMaterialsToDefault(surfaceCategoryID, HasSurface)
            End If

            'Set the correct layer positions in the category
            Dim layerPositionInCategory As Integer = 0
            Dim previousCategoryID As String = ""
            For Each mLayer In OrderedLayers
                ' Reads LayerType.Category for every layer, so each layer needs a layer type by
                ' this point; SetLayerTypesAndMaterialsToDefault supplies one for any layer that
                ' was still blank.
                If mLayer.LayerType.Category.UniqueID = previousCategoryID Then
                    layerPositionInCategory += 1
                Else
                    layerPositionInCategory = 0
                End If
                mLayer.LayerPositionInCategory = layerPositionInCategory
                previousCategoryID = mLayer.LayerType.Category.UniqueID
            Next

            ' Everything above only changed objects in memory; this call persists the generated
            ' layers, types, materials and positions together.
            SaveChanges()
            Return True
        End Function

        ''' <summary>
        ''' Converts the layer type UID to its type ID, fetches the compatible material IDs and
        ''' keeps the matching entries from MaterialTypes.List, in that list's order.
        ''' </summary>
        Private Function Materials(LayerTypeUID As String) As List(Of IMaterialType)
            Dim compatibleMaterialIDs As List(Of String) = LayerTypes.GetLayerMaterials(LayerTypes.DBUID2Id(LayerTypeUID), False, False)
            Return MaterialTypes.List.Where(Function(ByVal f As IMaterialType) compatibleMaterialIDs.Contains(f.UniqueID)).ToList
        End Function

        ''' <summary>
        ''' Picks a default type for each layer from its place in the ordered list. The type's
        ''' default material is then applied, and the surface category is stored on the set.
        ''' </summary>
        Private Sub SetLayerTypesAndMaterialsToDefault(SurfaceCategoryID As String, hasSurface As Boolean)
            Dim layers As IEnumerable(Of ILayer) = OrderedLayers
            Dim firstLayer As ILayer = layers.FirstOrDefault
            Dim lastLayer As ILayer = layers.LastOrDefault
            ' Holds the second layer by position and is passed to GetDefaultLayerTypeUID as
            ' IsSecondLayer. With fewer than two layers it stays Nothing and no layer matches it.
            Dim eightInchLayer As ILayer = Nothing
            If layers.Count >= 2 Then
                eightInchLayer = layers.ElementAt(1)
            End If
            For Each l In layers
                ' Only layers whose type is still blank are changed, so types already set by the
                ' engineering module or the user are left as they are.
                If l.UID_LayerType = "" Then
                    l.UID_LayerType = GetDefaultLayerTypeUID(SurfaceCategoryID, l Is firstLayer, l Is eightInchLayer, l Is lastLayer, hasSurface)
                    l.UID_MaterialType = l.LayerType.UID_DefaultMaterialType
                End If
            Next

            ' The surface category is written even when no layer needed a default type.
            Me.UID_SurfaceTypeCategory = SurfaceCategoryID
        End Sub

        'Generates the layers of this layerset from the DCP tests.
        Private Function AutoGenerateDCPLayers(DCPTests As IEnumerable(Of IAmADCPTest), pAverageID As IAmADCPLayerSet.CBRLayerCalculationOptions, numLayers As Integer, surfaceDepth As Double, ErrorLoggingKey As Object) As Boolean
            ' The outer Try covers building the test list; a failure there is logged and returns
            ' False.
            Try
                ' Copies the tests into a list of the engineering-module test type, with each
                ' element converted as it is added, so the module receives a concrete List.
                Dim dcpTestList As New List(Of EngineeringModule.DCP.IAmADCPTest)
                For Each mTest In DCPTests
                    dcpTestList.Add(mTest)
                Next
                ' A failure during the layer break only shows a message box; the function still
                ' returns True and AutoGenerateLayers continues with whatever layers exist.
                Try
                    EngineeringModule.DCP.LayerSet.AutoGenerateDCPLayers(dcpTestList, Me, pAverageID, numLayers, surfaceDepth)
                Catch ex As Exception
                    MsgBox("There was an issue automatically breaking layers. Please verify the input test data and try again.", MsgBoxStyle.Exclamation, "Layer auto-break failure")
                End Try

                Return True
            Catch ex As Exception
                SMS.LogErrorToUser("AutoGenerateDCPLayers", ErrorLoggingKey, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Checks run in a fixed order, so the last layer always becomes subgrade, even when it is
        ''' also the first layer. After that the first layer is handled, then the second layer of a
        ''' surfaced set, and any other layer falls to a stabilized base. Any category other than "Flexible"
        ''' or "Rigid" counts as unsurfaced here.
        ''' </summary>
        Protected Function GetDefaultLayerTypeUID(SurfaceCategoryUID As String, IsFirstLayer As Boolean, IsSecondLayer As Boolean, IsLastLayer As Boolean, HasSurface As Boolean) As String Implements IAmADCPLayerSet.GetDefaultLayerTypeUID
            Dim expectedLayerTypeId As String
            Dim RigidSurfaceCategory As Boolean = SurfaceCategoryUID = "Rigid"
            Dim FlexibleSurfaceCategory As Boolean = SurfaceCategoryUID = "Flexible"
            Dim UnsurfacedCategory As Boolean = Not RigidSurfaceCategory And Not FlexibleSurfaceCategory
            If IsLastLayer Then
                expectedLayerTypeId = LayerTypes.Id2DBUID(LayerTypes.TypeIDs.SUBG)
            ElseIf IsFirstLayer And UnsurfacedCategory Then
                expectedLayerTypeId = LayerTypes.Id2DBUID(LayerTypes.TypeIDs.UNS)
            ElseIf IsFirstLayer And HasSurface Then
                If FlexibleSurfaceCategory Then
                    expectedLayerTypeId = LayerTypes.Id2DBUID(LayerTypes.TypeIDs.AC)
                ElseIf RigidSurfaceCategory Then
                    expectedLayerTypeId = LayerTypes.Id2DBUID(LayerTypes.TypeIDs.PCC)
                Else
                    expectedLayerTypeId = LayerTypes.Id2DBUID(LayerTypes.TypeIDs.UNS)
                End If
            ElseIf (IsFirstLayer And Not HasSurface) Or (IsSecondLayer And HasSurface) Then
                'If this is a 1st layer with no surface present.
                expectedLayerTypeId = LayerTypes.Id2DBUID(LayerTypes.TypeIDs.BASE)
            Else
                ' Every other middle layer falls here. A three-layer unsurfaced set, for example,
                ' comes out as UNS, STAB, SUBG.
                expectedLayerTypeId = LayerTypes.Id2DBUID(LayerTypes.TypeIDs.STAB)
            End If
            Return expectedLayerTypeId
        End Function

        Protected Function SurfaceLayerValidate() As Boolean Implements IAmADCPLayerSet.SurfaceLayerValidate

            Return 0

        End Function

        Protected Sub VerifyDefaultLayers(SurfaceCategoryUID As String, preferredSurfaceTypeId As String, Tests As IEnumerable(Of IAmADCPTest), topLayerDepthFromTests As Double, maxDepthFromTests As Double) Implements IAmADCPLayerSet.VerifyDefaultLayers

        End Sub

        'Splits the layer at the depth specified by uNewStartingDepth.
        'If uNewStartingDepth isn't specified, it will be halfway thru the layer.
        Protected Sub SplitLayer(layerToSplit As IAmADCPLayer, Optional uNewStartingDepth As Double = -1.0#) Implements IAmADCPLayerSet.SplitLayer
            ' -1 marks that no depth was given. For example, a layer starting at 10 with thickness
            ' 6 is split at 13.
            If uNewStartingDepth = -1.0# Then
                uNewStartingDepth = layerToSplit.uStartingDepth + layerToSplit.uThickness / 2
            End If

            Dim upperLayer As IAmADCPLayer = LayersCollection.AddNewItem("", True)
            Dim layerCategoryUID As String = layerToSplit.LayerType.Category.UniqueID
            upperLayer.uStartingDepth = layerToSplit.uStartingDepth
            ' Continuing the example, the new upper layer starts at 10 with thickness 13 - 10 = 3.
            upperLayer.uThickness = uNewStartingDepth - upperLayer.uStartingDepth

            ' The original layer becomes the lower part, starting at 13 with its thickness reduced
            ' by 3 to 3, so the two parts together cover the original span.
            layerToSplit.uStartingDepth = uNewStartingDepth
            layerToSplit.uThickness -= upperLayer.uThickness
            upperLayer.UID_LayerType = layerToSplit.LayerType.UniqueID
            ' The upper layer takes the original layer's type and the first material compatible
            ' with it. If no material is compatible, the UID is Nothing.
            upperLayer.UID_MaterialType = Materials(upperLayer.UID_LayerType).FirstOrDefault?.UniqueID

            ' Numbers every layer of the set from 1 in order of starting depth, across all
            ' categories. This differs from AutoGenerateLayers, which restarts at 0 for each
            ' category.
            Dim posCounter As Integer = 1
            For Each mLayer In OrderedLayerMembers.OrderBy(Function(l) l.uStartingDepth)
                mLayer.LayerPositionInCategory = posCounter
                posCounter += 1
            Next

            SaveChanges()
        End Sub

        Public Property ACCriteria As Integer Implements IAmADCPLayerSet.ACCriteria
            Get
                Return Me.IntegerValue("ACCriteria", "ACCriteria")
            End Get
            Set(value As Integer)
                Me.IntegerValue("ACCriteria", "ACCriteria") = value
            End Set
        End Property

        Public Overloads ReadOnly Property LocationName As String Implements IAmADCPLayerSet.LocationName
            Get
                Return MyBase.LocationName
            End Get
        End Property

        Public Property Identifier As String Implements IAmADCPLayerSet.Identifier
            Get
                Return Me.StringValue("Identifier", "Identifier")
            End Get
            Set(value As String)
                Me.StringValue("Identifier", "Identifier") = value
            End Set
        End Property

        ''' <summary>
        ''' Private view of the lazily created DCP_Layers object, typed as the collection interface
        ''' used by the rest of the class.
        ''' </summary>
        Private ReadOnly Property LayersCollection As ICollectItems(Of IAmADCPLayer) Implements IAmADCPLayerSet.LayersCollection
            Get
                Return LayersCollectionObject
            End Get
        End Property
        Private mDCPlayers As DCP_Layers = Nothing
        ''' <summary>
        ''' Created once on first access and then reused, so LayersCollection and
        ''' LayersCollectionForReadWriteXML always work on the same object.
        ''' </summary>
        Private ReadOnly Property LayersCollectionObject As DCP_Layers
            Get
                If mDCPlayers Is Nothing Then
                    mDCPlayers = New DCP_Layers(Me, DataAdapter)
                End If
                Return mDCPlayers
            End Get
        End Property

        ''' <summary>
        ''' Layers are ordered by RelativeLayerNumber, which is the order used for default types,
        ''' category positions and copying.
        ''' </summary>
        Protected Overrides ReadOnly Property OrderedLayerMembers As IEnumerable(Of IAmADCPLayer) Implements IAmADCPLayerSet.OrderedLayers
            Get
                Return LayersCollection.Members.OrderBy(Function(f) f.RelativeLayerNumber)
            End Get
        End Property

        Protected Overrides ReadOnly Property LayersCollectionForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML
            Get
                Return LayersCollectionObject
            End Get
        End Property

        Public Property Method As String Implements IAmADCPLayerSet.Method
            Get
                Return Me.StringValue("Method", "Method")
            End Get
            Set(value As String)
                Me.StringValue("Method", "Method") = value
            End Set
        End Property

        Public Property PavementType As String Implements IAmADCPLayerSet.PavementType
            Get
                ' The value is stored under the UID_SurfaceTypeCategory field name, not a
                ' PavementType field.
                Return Me.StringValue("UID_SurfaceTypeCategory", "PavementType")
            End Get
            Set(value As String)
                Me.StringValue("UID_SurfaceTypeCategory", "PavementType") = value
            End Set
        End Property

        Public Property PavementTypeCode As Integer Implements IAmADCPLayerSet.PavementTypeCode
            Get
                Return Me.IntegerValue("PavementTypeCode", "PavementTypeCode")
            End Get
            Set(value As Integer)
                Me.IntegerValue("PavementTypeCode", "PavementTypeCode") = value
            End Set
        End Property

        ''' <summary>
        ''' Any set in an owner that holds at most one layer set is representative. Otherwise only
        ''' the set whose UID matches Owner.UID_Final is.
        ''' </summary>
        Public Property RepresentativeModel As Boolean Implements IAmADCPLayerSet.RepresentativeModel
            Get
                'If it is a full normal ADCP project (i.e. a pcTools project with and evaluation) add additional scenarios. Otherwise, there can be only one layerset.
                If Not Owner.Layersets.Skip(1).Any Then
                    Return True
                End If
                Return Owner.UID_Final = UniqueID
            End Get
            Set(value As Boolean)
                ' Setting False does nothing, so a set stops being representative only when
                ' another set is assigned as the owner's final one.
                If value Then
                    Owner.UID_Final = UniqueID
                End If
            End Set
        End Property

        Public Property SortIndex As Integer Implements IAmADCPLayerSet.SortIndex
            Get
                Return Me.IntegerValue("SortIndex", "SortIndex")
            End Get
            Set(value As Integer)
                Me.IntegerValue("SortIndex", "SortIndex") = value
            End Set
        End Property

        Public Property Source As String Implements IAmADCPLayerSet.Source
            Get
                Return Me.StringValue("Source", "Source")
            End Get
            Set(value As String)
                Me.StringValue("Source", "Source") = value
            End Set
        End Property

        Public Property StartingDepth As Double Implements IAmADCPLayerSet.StartingDepth
            Get
                Return Me.DoubleValue("StartingDepth", "StartingDepth")
            End Get
            Set(value As Double)
                Me.DoubleValue("StartingDepth", "StartingDepth") = value
            End Set
        End Property

        Public Property UID_ACCriteriaID As String Implements IAmADCPLayerSet.UID_ACCriteriaID
            Get
                Return Me.StringValue("UID_ACCriteriaID", "UID_ACCriteriaID")
            End Get
            Set(value As String)
                Me.StringValue("UID_ACCriteriaID", "UID_ACCriteriaID") = value
            End Set
        End Property

        Public ReadOnly Property TestIds As IEnumerable(Of String) Implements IAmADCPLayerSet.TestIds
            Get
                ' Reads the same mapping table that AddTests writes and Delete clears.
                Dim tableName = "DCPTestToLayerModelMapping"
                Dim testColumn = "UID_DCPTst2LayerModelTestUID"
                Dim layerColumn = "UID_DCPTst2LayerModelLayerModelUID"
                ' Filters only on this set's UID, not on project. It returns an empty list when no
                ' tests are linked.
                Dim dsLayerToTestMapping = DataAdapter.OpenDataset($"select [{testColumn}] from [{tableName}] where [{layerColumn}] = '{Replace(UniqueID, "'", "''")}'")
                Dim result As New List(Of String)
                For Each row As System.Data.DataRow In dsLayerToTestMapping.Tables(0).Rows
                    result.Add(row(testColumn).ToString)
                Next
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Appends one mapping row per test. Links that already exist are not checked, so adding
        ''' the same test twice creates two rows.
        ''' </summary>
        Public Sub AddTests(Tests As IEnumerable(Of IAmADCPTest)) Implements IAmADCPLayerSet.AddTests
            Dim tableName = "DCPTestToLayerModelMapping"
            Dim PK = "UID_DCPTst2LayerModel"
            Dim ProjectID = Owner.ProjectProperties.UID_ProjectUniqueID
            Dim LayerModelUID = Me.UniqueID
            ' Opening the existing rows for this project and layer set provides a table with the
            ' right schema to add new rows to.
            Dim dsLayerToTestMapping = DataAdapter.OpenDataset($"select * from [{tableName}] where [UID_DCPTst2LayerModelPrjUID] = '{Replace(ProjectID, "'", "''")}' and [UID_DCPTst2LayerModelLayerModelUID] = '{Replace(LayerModelUID, "'", "''")}'")
            Dim table = dsLayerToTestMapping.Tables(0)
            For Each test In Tests
                Dim newMappingRow = table.NewRow
                ' Each row gets a new GUID in "N" format, 32 hex digits with no hyphens, as its
                ' primary key.
                newMappingRow(PK) = Guid.NewGuid.ToString("N")
                newMappingRow("UID_DCPTst2LayerModelPrjUID") = ProjectID
                newMappingRow("UID_DCPTst2LayerModelLayerModelUID") = LayerModelUID
                newMappingRow("UID_DCPTst2LayerModelTestUID") = test.UniqueID
                ' The remaining columns are filled with empty strings and zeros instead of being
                ' left unset.
                newMappingRow("UID_DCPSRDLayerModelLayerModelUID") = ""
                newMappingRow("SYS_Option1") = ""
                newMappingRow("SYS_Option2") = ""
                newMappingRow("SYS_Options1") = 0
                newMappingRow("SYS_Options2") = 0
                table.Rows.Add(newMappingRow)
            Next
            ' Writes all the new rows in one update keyed on the table's primary key.
            DataAdapter.UpdateTableData(dsLayerToTestMapping, "", tableName, PK)
        End Sub

        Protected Overloads Overrides ReadOnly Property Layer(UID_Layer As String) As ILayer
            Get
                Return LayersCollection.Item(UID_Layer)
            End Get
        End Property

        'This is a generic layerset class but we don't include crack in DCP layersets
        Protected Overrides ReadOnly Property IsMat As Boolean
            Get
                Return False
            End Get
        End Property

        Private Sub DCPLayerSet_SaveChanges() Implements EngineeringModule.DCP.IAmADCPLayerSet.SaveChanges
            'DCP tests are saved by The DCP layerset object.
        End Sub

        Protected Sub RemoveLayerDCP(layerToRemove As IAmADCPLayer) Implements IAmADCPLayerSet.RemoveLayer
            ' Compares against the highest LayerNumber, so any layer that has a deeper layer below
            ' it takes this branch.
            If OrderedLayers.Max(Function(l) l.LayerNumber) <> layerToRemove.LayerNumber Then
                ' The nearest deeper layer by LayerNumber absorbs the removed layer's span. For
                ' example, removing a 4-thick layer above one starting at 12 with thickness 5
                ' makes it start at 8 with thickness 9.
                Dim layerToAddThicknessTo As IAmADCPLayer = OrderedLayerMembers.Where(Function(l) l.LayerNumber > layerToRemove.LayerNumber).OrderBy(Function(l) l.LayerNumber).First
                layerToAddThicknessTo.uStartingDepth -= layerToRemove.uThickness
                layerToAddThicknessTo.uThickness += layerToRemove.uThickness
                DCPLayers_Remove(layerToRemove)
            Else
                Throw New NotImplementedException("Implement this (removing last layer)")
            End If
        End Sub

        Public Sub DCPLayers_Add(toAdd As IAmADCPLayer) Implements IAmADCPLayerSet.DCPLayers_Add
            LayersCollection.AddItem(toAdd, True)
        End Sub
        Public Sub DCPLayers_Remove(toDelete As IAmADCPLayer) Implements IAmADCPLayerSet.DCPLayers_Remove
            LayersCollection.Delete(toDelete, True)
        End Sub

        ''' <summary>
        ''' Copies this set through the owner's DCP layer-set collection and returns the new set.
        ''' </summary>
        Public Overrides Function Copy() As ILayerSet
            'Since the project has only one layerset (i.e. the raw layerset), just copy that one. The method to copy is in the LayerSet base class so this function is rarely overidden
            Dim scenarioName = ""
            ' The empty name is passed as the new item's name to CopyAndAddNewItem.
            Return Owner.DCP_LayersetsCollection.CopyAndAddNewItem(scenarioName, Me)
        End Function

        ''' <summary>
        ''' Clears this set's layers collection in place; the set itself remains in its owner.
        ''' </summary>
        Public Overrides Sub Layers_Clear()
            LayersCollection.Clear()
        End Sub
    End Class
End Namespace
