' Holds unit type ID strings as constants for branch, section, distress, sample and work measures;
' Friend keeps them visible only inside this assembly.
Imports SMS04AddIn.ORMapping

Namespace US.Units
Friend Class TypeUniqueIDs
    Public Const BranchArea = "Branch._Area"
    Public Const DistressArea = "Distress_Area"
    Public Const DistressCount = "Distress_Count"
    Public Const DistressLinear = "Distress_Linear"
    Public Const DistressSlabs = "Distress_Slabs"
    Public Const SampleArea = "Sample_Area"
    Public Const SampleSlabs = "Sample_Slabs"

    ''' <summary>
    ''' These IDs, like the branch one, have a period before the underscore, which the distress and
    ''' sample IDs lack.
    ''' </summary>
    Public Const SectionArea = "Section._Area"
    Public Const SectionLinear = "Section._Linear"

    Public Const WorkArea = "Work._Area"
    Public Const WorkLinear = "Work._Linear"
    Public Const WorkThickness = "Work._Thickness"

End Class
End Namespace
