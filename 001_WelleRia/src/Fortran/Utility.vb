' Converts arrays of fixed-layout interop records into flat byte buffers and back, and
' post-processes numeric results from the pavement routines. Each packing method marshals one
' record at a time through a single unmanaged scratch block and places record i at byte offset i
' times the record size. GetBackCalcOutputStructureArray reads that same back-to-back layout
' through a pinned managed buffer. The other methods round and rebalance mixed-traffic results,
' compute a clamped factor from coverages and subgrade modulus, or pass straight through to RTNs
' pass-to-coverage routines.
Option Explicit On
Option Strict On

Imports WelleRia.Fortran.Structures
Imports WelleRia.pcFORTRAN
Imports System

Namespace Fortran
''' <summary>
'''   This module defines the interface to all of the Fortran15 BCOA Algorithms
''' </summary>
Public NotInheritable Class Utility
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Needs at least one element, because the record size is read from element 0. The one-byte
    ''' initial array is always replaced by the ReDim, so the result holds exactly count times size
    ''' bytes.
    ''' </summary>
    Public Shared Function GetVehicleArray(ByRef pVehicles() As strVehicleData) As Byte()
        Dim byteVehicle() As Byte = New Byte(0) {}

        Dim iVehicleSize As Integer
        Dim iLoop As Integer
        Dim iLastBasin As Integer = pVehicles.Length

        iVehicleSize = System.Runtime.InteropServices.Marshal.SizeOf(pVehicles(0))
        ' One block is reused for every record and freed after the loop. Passing False to
        ' StructureToPtr tells it not to release what the block held before it is overwritten.
        Dim ptrLayer As IntPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(iVehicleSize)

        ' For example, 3 records of 40 bytes give indices 0 to 119.
        ReDim byteVehicle(iVehicleSize * pVehicles.Length - 1)

        For iLoop = 0 To iLastBasin - 1
            System.Runtime.InteropServices.Marshal.StructureToPtr(pVehicles(iLoop), ptrLayer, False)

            ' With 40-byte records, record 2 lands at bytes 80 to 119.
            System.Runtime.InteropServices.Marshal.Copy(ptrLayer, byteVehicle, iLoop * iVehicleSize, iVehicleSize)

        Next

        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(ptrLayer)

        Return byteVehicle

    End Function

    ''' <summary>
    ''' Uses the same packing as GetVehicleArray, applied to strFWD records.
    ''' </summary>
    Public Shared Function GetBasinsArray(ByRef pBasins() As strFWD) As Byte()
        Dim byteBasins() As Byte = New Byte(0) {}

        Dim iBasinSize As Integer
        Dim iLoop As Integer
        Dim iLastBasin As Integer = pBasins.Length

        iBasinSize = Runtime.InteropServices.Marshal.SizeOf(pBasins(0))
        Dim ptrLayer As IntPtr = Runtime.InteropServices.Marshal.AllocCoTaskMem(iBasinSize)

        ReDim byteBasins(iBasinSize * pBasins.Length - 1)

        For iLoop = 0 To iLastBasin - 1
            Runtime.InteropServices.Marshal.StructureToPtr(pBasins(iLoop), ptrLayer, False)

            Runtime.InteropServices.Marshal.Copy(ptrLayer, byteBasins, iLoop * iBasinSize, iBasinSize)

        Next

        Runtime.InteropServices.Marshal.FreeCoTaskMem(ptrLayer)

        Return byteBasins

    End Function

    ''' <summary>
    ''' Produces the layout that GetBackCalcOutputStructureArray reads back.
    ''' </summary>
    Public Shared Function GetBackCalcOutputArray(ByRef pOutPut() As strBackCalcOutputData) As Byte()
        Dim byteBasins() As Byte = New Byte(0) {}

        Dim iBasinSize As Integer
        Dim iLoop As Integer
        Dim iLastBasin As Integer = pOutPut.Length

        iBasinSize = Runtime.InteropServices.Marshal.SizeOf(pOutPut(0))
        Dim ptrLayer As IntPtr = Runtime.InteropServices.Marshal.AllocCoTaskMem(iBasinSize)

        ReDim byteBasins(iBasinSize * pOutPut.Length - 1)

        For iLoop = 0 To iLastBasin - 1
            Runtime.InteropServices.Marshal.StructureToPtr(pOutPut(iLoop), ptrLayer, False)

            Runtime.InteropServices.Marshal.Copy(ptrLayer, byteBasins, iLoop * iBasinSize, iBasinSize)

        Next

        Runtime.InteropServices.Marshal.FreeCoTaskMem(ptrLayer)

        Return byteBasins

    End Function

    ''' <summary>
    ''' Fills the existing elements of pOutPut. Its length sets the record count, and pByteArray
    ''' must hold at least count times the record size bytes, or Array.Copy throws.
    ''' </summary>
    Public Shared Sub GetBackCalcOutputStructureArray(ByRef pOutPut() As strBackCalcOutputData, ByRef pByteArray() As Byte)
        Dim iLastBasin As Integer = pOutPut.Length - 1

        Dim iArraySize As Integer = Runtime.InteropServices.Marshal.SizeOf(pOutPut(0))
        Dim localStruct As Object
        Dim myByteArray() As Byte = New Byte(iArraySize - 1) {}
        Dim handle As System.Runtime.InteropServices.GCHandle
        Dim structPtr As IntPtr
        Dim iLoop As Integer

        ' Pinning keeps myByteArray at a fixed address, so the pointer from AddrOfPinnedObject
        ' stays valid for each PtrToStructure call in the loop.
        handle = Runtime.InteropServices.GCHandle.Alloc(myByteArray, Runtime.InteropServices.GCHandleType.Pinned)

        structPtr = handle.AddrOfPinnedObject()

        For iLoop = 0 To iLastBasin
            Array.Copy(pByteArray, iLoop * iArraySize, myByteArray, 0, iArraySize)
            localStruct = Runtime.InteropServices.Marshal.PtrToStructure(structPtr, GetType(strBackCalcOutputData))
            pOutPut(iLoop) = CType(localStruct, strBackCalcOutputData)
        Next

        handle.Free()

    End Sub

    ''' <summary>
    ''' Returns the sum of the rounded equivalent passes, or -1 if any step throws, for example when
    ''' an array is shorter than Count.
    ''' </summary>
    Public Shared Function AdjustMixedTrafficResults(ByVal Count As Integer, ByVal InTrafficArea As Integer, _
                                                     ByRef InPasses() As Double, ByRef OutThickness() As Double, _
                                                     ByRef OutAllowablePasses() As Double, ByRef OutPercentLife() As Double, _
                                                     ByRef OutEquivalentPasses() As Double) As Double
        Dim dblSumTotalPercentLife As Double = 0.0
        Dim i As Integer
        Try
            'pick largest thickness and save equivalent passes
            Dim dblMaxValue As Double
            ' Starts at 0, so if no thickness is above 0, index 0 is chosen. The same index
            ' carries into the percent-life search if no percent life is above 0.
            Dim lngMaxLocation As Integer

            For i = 0 To Count - 1
                If OutThickness(i) > dblMaxValue Then
                    dblMaxValue = OutThickness(i)
                    lngMaxLocation = i
                End If
            Next i
            ' The entry with the largest thickness takes its input passes as its allowable passes.
            OutAllowablePasses(lngMaxLocation) = InPasses(lngMaxLocation)

            'pick highest total percent life and save 
            dblMaxValue = 0.0

            For i = 0 To Count - 1
                If OutPercentLife(i) > dblMaxValue Then
                    dblMaxValue = OutPercentLife(i)
                    lngMaxLocation = i
                End If
                'round
                OutPercentLife(i) = System.Math.Round(OutPercentLife(i), 2)
                dblSumTotalPercentLife = dblSumTotalPercentLife + OutPercentLife(i)
            Next i

            ' Percents of 33.333, 33.333 and 33.334 round to 33.33 each, which sums to 99.99. The
            ' 0.01 remainder goes to the third entry, the largest before rounding, so it becomes
            ' 33.34 and the total is 100.
            If 100 - dblSumTotalPercentLife <> 0.0 Then
                OutPercentLife(lngMaxLocation) = OutPercentLife(lngMaxLocation) + (100 - dblSumTotalPercentLife)
            End If
            dblSumTotalPercentLife = 0.0

            'round results
            For i = 0 To Count - 1
                'round
                OutThickness(i) = System.Math.Round(OutThickness(i), 2)
                OutAllowablePasses(i) = System.Math.Round(OutAllowablePasses(i), 0)

                ' In traffic area 3, equivalent passes are scaled by 0.01 and rounded, with a
                ' floor of 1. So 149 becomes 1, and 30 becomes 0.3, which rounds to 0 and is
                ' raised to 1.
                If InTrafficArea = 3 Then
                    Dim equivalentPasses As Integer = CInt(System.Math.Round(OutEquivalentPasses(i) * 0.01, 0))
                    If equivalentPasses = 0 Then
                        equivalentPasses = 1
                    End If

                    OutEquivalentPasses(i) = equivalentPasses
                Else
                    OutEquivalentPasses(i) = System.Math.Round(OutEquivalentPasses(i), 0)
                End If

                ' The running sum is reused here to total equivalent passes, which becomes the
                ' return value.
                dblSumTotalPercentLife = dblSumTotalPercentLife + OutEquivalentPasses(i)
            Next i

            AdjustMixedTrafficResults = dblSumTotalPercentLife

        Catch ex As Exception
            AdjustMixedTrafficResults = -1.0
        End Try
    End Function

    ''' <summary>
    ''' Coverages are floored at 0.001, so the log is at least -3. The k/100 value is interpolated
    ''' quadratically through three logistic curves in log coverages.
    ''' </summary>
    Public Shared Function FFactor(ByVal Coverages As Double, ByVal SubgradeK As Double) As Double
        'c calculate k-factor (this routine originally taken from CBR in
        'c the curve file KFACTOR.DIR - modified for improved fit)
        If Coverages < 0.001 Then
            Coverages = 0.001
        End If

        Dim LogCoverages As Single = CSng(System.Math.Log10(Coverages))
        Dim fSubgradeK As Single = CSng(SubgradeK / 100.0)
        Dim L1 As Single
        Dim L2 As Single
        Dim L3 As Single
        Dim LMID1 As Single
        Dim LRAD1 As Single = CSng(0.89 / (1.0 + 18.8673 * System.Math.Exp(-1.464 * LogCoverages)))

        ' Up to k 200, the quadratic passes through 1.0 at k 0, LMID1 at k 100 and LRAD1 at k 200.
        ' Above 200, it starts from that k-200 value and passes through the steeper curves at k
        ' 300 and 400.
        If SubgradeK > 200 Then
            L1 = LRAD1
            L2 = 2.0F
            L3 = 3.0F
            LMID1 = CSng(0.86 / (1.0 + 33.7712 * System.Math.Exp(-1.4854 * LogCoverages)))
            LRAD1 = CSng(0.79 / (1.0 + 67.4122 * System.Math.Exp(-1.5589 * LogCoverages)))
        Else
            L1 = 1.0F
            L2 = 0.0F
            L3 = 1.0F
            LMID1 = CSng(0.93 / (1.0 + 11.359 * System.Math.Exp(-1.453 * LogCoverages)))
        End If

        Dim A As Single = LMID1 - L1
        Dim B As Single = LRAD1 - 2.0F * LMID1 + L1
        FFactor = L1 + A * (fSubgradeK - L2) + B * (fSubgradeK - L2) * (fSubgradeK - L3) / 2.0F

        ' The result is clamped to the range 0.4 to 1.0.
        If FFactor < 0.4 Then
            FFactor = 0.4
        ElseIf FFactor > 1.0 Then
            FFactor = 1.0
        End If

    End Function

    ''' <summary>
    ''' Returns the RTNs airfield ratio for the vehicle, pavement type and traffic area unchanged.
    ''' </summary>
    Public Shared Function AirfieldPassToCoverageRatio(ByVal vehicle As strVehicleData, ByVal pavementType As Integer, ByVal trafficArea As Integer) As Double
        Return RTNs.P7EMAIRFIELDPASSCOVERAGERATIO(vehicle, pavementType, trafficArea)

    End Function

    ''' <summary>
    ''' Returns the RTNs roads ratio unchanged, with the same arguments as the airfield version.
    ''' </summary>
    Public Shared Function RoadwayPassToCoverageRatio(ByVal vehicle As strVehicleData, ByVal pavementType As Integer, ByVal trafficArea As Integer) As Double
        Return RTNs.P7EMROADSPASSCOVERAGERATIO(vehicle, pavementType, trafficArea)

    End Function

End Class
End Namespace
