' Numbers evaluation record kinds from 1 to 10, with NONE as -1.
Namespace pc07
Public Enum Evaluation_Test_Types
   APE = 1
   LEEP = 2
   Design = 3
   DCPTest = 4
   DCPLayerSet = 5
   NDTFWDFile = 6
   NDTFWDTest = 7
   CoreLog = 8
   PPD = 9
   CalcPCI = 10
   NONE = -1
End Enum

End Namespace
