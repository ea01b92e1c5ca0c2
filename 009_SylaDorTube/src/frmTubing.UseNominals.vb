' Puts one sequence item into nominal mode, with the steps chosen by its item type, as part of the
' frmTubing form class. A single Select Case on ItemType picks one of three treatments. Most
' plane, line, point, measurement and laser-scanned types get UseNominals set to True and then
' SetupNominalsFromMeasure called with DOC.ActiveMeasure. The slot, rectangle, polygon, circle,
' cone and sphere features, plus one plane, one line and one point type, only get the flag. The
' best-fit alignment is notified of a contents change, set up from the measure and refreshed. Most
' cases reach these members through late binding on CObj(pItem), and a few go through a typed
' local.
Imports SylaDor
Imports System.Math
Imports TubeDSP
Imports TordaRia


Partial Public Class frmTubing
    Inherits Form

    ''' <summary>
    ''' pItem must not be Nothing, because ItemType is read before any case is entered. No measure
    ''' is stored: DOC.ActiveMeasure is read inside the chosen case, so the item is set up from
    ''' whatever measure is active at the moment of the call.
    ''' </summary>
    Public Sub UseNominalsEqualTrue(ByVal pItem As ISequenceItem)
        ' Each ItemType value matches at most one Case, and there is no Case Else. An item whose
        ' type is absent from this list leaves the method with nothing changed, and the caller
        ' gets no sign that it was skipped.
        Select Case pItem.ItemType
            Case PWI_EntityItemType.pwi_ent_NominalPoint_
                ' With CObj(pItem) makes every member access in the block a late-bound call,
                ' resolved at run time against the object's real class. This needs Option Strict
                ' Off. If the class lacks UseNominals or SetupNominalsFromMeasure, the failure
                ' only appears when the line runs, as a MissingMemberException.
                With CObj(pItem)
                    ' In every case that has both steps, the flag is written before the setup
                    ' call, so the item is already in nominal mode when it reads the measure. New
                    ' cases should keep the same order.
                    .UseNominals = True
                    ' DOC.ActiveMeasure is passed on unchecked, so whatever it holds, Nothing
                    ' included, reaches the item. Any return value from the setup call is
                    ' discarded.
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_NominalVector_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            ' This case differs from all the others: UseNominals is never assigned here. The
            ' alignment is first told its contents changed, then set up from the active measure,
            ' and Refresh runs last, after the setup.
            Case PWI_EntityItemType.pwi_alg_BestfitFromPoints_
                ' Assigning pItem to an IAlignmentItem local is an implicit cast checked at run
                ' time. An item that reports this type but does not implement the interface raises
                ' InvalidCastException here, before any member is called.
                Dim alignmentItem As IAlignmentItem = pItem
                alignmentItem.NotifyContentsChange()
                alignmentItem.SetupNominalsFromMeasure(DOC.ActiveMeasure)
                alignmentItem.Refresh()
            Case PWI_EntityItemType.pwi_ent_Plane_Probed_
                ' This case uses a typed local instead of late binding, so UseNominals and
                ' SetupNominalsFromMeasure are bound at compile time against Plane_Probed, and the
                ' assignment itself is the run-time type check.
                Dim plane_Probed1 As Plane_Probed = pItem
                plane_Probed1.UseNominals = True
                plane_Probed1.SetupNominalsFromMeasure(DOC.ActiveMeasure)
            Case PWI_EntityItemType.pwi_ent_Plane_Bissector_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Plane_ParallelThroughPoint_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            ' Unlike the other plane cases, this one sets only the flag. It does not derive
            ' nominals from DOC.ActiveMeasure, so the item keeps whatever nominal values it
            ' already had.
            Case PWI_EntityItemType.pwi_ent_Plane_ParallelThroughRefPoint_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Plane_Nominal_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Plane_OffsetDistance_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Plane_PointVector_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Plane_WithOffsetPoints_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Plane_LineVector_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Plane_LinePoint_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)
                End With
            ' Every line case runs both steps through late binding, except Line_PointVector
            ' further down.
            Case PWI_EntityItemType.pwi_ent_Line_Probed_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Line_ThroughPoints_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Line_ProjectedOnPlane_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Line_Inter2Planes_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Line_WithAngle_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Line_Bissector_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Line_ParallelTroughPoint_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Line_PerpendicularTroughPoint_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Line_AtAngle_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Line_WithOffsetPoints_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            ' Line_PointVector is the only line type in this method that gets the flag without a
            ' setup from the active measure.
            Case PWI_EntityItemType.pwi_ent_Line_PointVector_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Point_ProjectedOnLine_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)
                End With
            ' Point_Inter2LinesProjected is the only point type here that is flagged without being
            ' set up from the measure. All the other point cases run both steps.
            Case PWI_EntityItemType.pwi_ent_Point_Inter2LinesProjected_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Point_ProjectedOnPlane_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Point_Middle_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Point_InterPlaneLine_
                ' As in the other typed cases, an item reporting this ItemType that is not a
                ' Point_InterPlaneLine throws InvalidCastException at this assignment, before the
                ' flag is touched.
                Dim point_Inter_Plane_Line As Point_InterPlaneLine = pItem
                point_Inter_Plane_Line.UseNominals = True
                point_Inter_Plane_Line.SetupNominalsFromMeasure(DOC.ActiveMeasure)
            Case PWI_EntityItemType.pwi_ent_Point_Inter3Planes_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Point_Inter2Lines3D_
                ' This is the same typed pattern, against Point_Inter2Lines3D. The members are
                ' compile-time bound, and the cast fails before either step if the class does not
                ' match.
                Dim point_Inter_2Lines_3D As Point_Inter2Lines3D = pItem
                point_Inter_2Lines_3D.UseNominals = True
                point_Inter_2Lines_3D.SetupNominalsFromMeasure(DOC.ActiveMeasure)
            Case PWI_EntityItemType.pwi_ent_Point_Best2Axis_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Point_Best2Plane_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Point_RetracePoint_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Point_FeatureIntersection_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            ' The measurement cases that follow (two angles, three distances, relative position
            ' and two 3D angles) all set the flag and then set up from the active measure through
            ' late binding.
            Case PWI_EntityItemType.pwi_ent_Meas_Angle2Lines_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Meas_Angle2Planes_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Meas_Distance2Points_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Meas_DistancePointLine_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Meas_DistancePointPlane_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Meas_RelativePosition_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Meas_3DAngle2Vectors_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Meas_3DAnglePlaneLine_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            ' From here the feature cases split. Slot, rectangle, polygon, the circle variants,
            ' cone and sphere get only the flag. Cylinder and torus are also set up from
            ' DOC.ActiveMeasure.
            Case PWI_EntityItemType.pwi_ent_Feat_Slot_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Feat_Rectangle_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Feat_Polygone_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Feat_CircleThroughNPoints_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Feat_ProbedCircle_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Feat_Cylinder_
                ' Feat_Cylinder is the one feature case reached through a typed local, so its cast
                ' fails at run time if the item is not that class.
                Dim feat_Cylinder As Feat_Cylinder = pItem
                feat_Cylinder.UseNominals = True
                feat_Cylinder.SetupNominalsFromMeasure(DOC.ActiveMeasure)
            Case PWI_EntityItemType.pwi_ent_Feat_Cone_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Feat_Sphere_
                With CObj(pItem)
                    .UseNominals = True
                End With
            ' The torus is the only late-bound feature case that also calls
            ' SetupNominalsFromMeasure. The circle, cone and sphere cases around it stop after the
            ' flag.
            Case PWI_EntityItemType.pwi_ent_Feat_Torus_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            Case PWI_EntityItemType.pwi_ent_Feat_SinglePointCircle_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Feat_Circle_PlaneConic_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Feat_Circle_ConeConic_
                With CObj(pItem)
                    .UseNominals = True
                End With
            Case PWI_EntityItemType.pwi_ent_Feat_CircleOnConeAtHeight_
                With CObj(pItem)
                    .UseNominals = True
                End With
            ' All four laser-scanned types run both steps. Torus and circle go through late
            ' binding, while patch and cylinder go through typed locals.
            Case PWI_EntityItemType.pwi_ent_LaserScannedTorus_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)
                End With
            Case PWI_EntityItemType.pwi_ent_LaserScannedCircle_
                With CObj(pItem)
                    .UseNominals = True
                    .SetupNominalsFromMeasure(DOC.ActiveMeasure)   'Sujet a divergence
                End With
            ' The patch is cast to Feat_LaserScannedPatch, so a mismatched class throws
            ' InvalidCastException before UseNominals is written.
            Case PWI_EntityItemType.pwi_ent_LaserScannedPatch_
                Dim feat_LaserScannedPatch As Feat_LaserScannedPatch = pItem
                feat_LaserScannedPatch.UseNominals = True
                feat_LaserScannedPatch.SetupNominalsFromMeasure(DOC.ActiveMeasure)
            Case PWI_EntityItemType.pwi_ent_LaserScannedCylinder_
                ' The local for this case is typed LaserScannedCylinder rather than a Feat_ class
                ' like the patch above, so the run-time cast is checked against
                ' LaserScannedCylinder.
                Dim feat_LaserScannedCylinder As LaserScannedCylinder = pItem
                feat_LaserScannedCylinder.UseNominals = True
                feat_LaserScannedCylinder.SetupNominalsFromMeasure(DOC.ActiveMeasure)
        End Select
    End Sub
End Class
