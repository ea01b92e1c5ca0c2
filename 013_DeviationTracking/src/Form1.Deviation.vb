Partial Public Class Form1

    ''' <summary>
    ''' Binds the device and the document for the current mode: the protocol whose points are
    ''' followed (behind the version and edition check of ProtocolConnected), the probe size, the
    ''' CAD state and the active alignment.
    ''' </summary>
    Private Sub BindDocumentAndDevice()
        ' Also runs while the designer sets the mode buttons, before Load.
        doc = pi.ActiveDocument
        If doc Is Nothing Then Exit Sub
        ProtocolConnected()
        If oMathBox Is Nothing Then oMathBox = New pwiMathbox.MathToolbox
        Try
            dProbeDiameter = doc.Simulator.ProbeDatabase.Carriage.ActiveTip.Diameter
            If doc.Units = pwiMathbox.PWI_Units.PWI_UNIT_INCH Then dProbeDiameter = dProbeDiameter * dInches
        Catch ex As Exception
            dProbeDiameter = 0
        End Try
        TrackingPoints()
    End Sub

    ''' <summary>
    ''' Loads the active alignment's positioning matrix of the active measure into oTransform.
    ''' False (and an identity oTransform) when there is no active alignment.
    ''' </summary>
    Private Function GetActivePositioningMatrix() As Boolean
        oTransform = New PWIMATHBOXLib.Transform
        oMeasure = doc.ActiveMeasure
        If oMeasure Is Nothing OrElse oMeasure.ActiveAlignment Is Nothing Then Return False
        Dim oAlignment As SylaDor.SequenceItem = oMeasure.ActiveAlignment
        oTransform.CreateCopy(oAlignment.PositioningMatrix(oMeasure))
        Return True
    End Function

    ''' <summary>
    ''' The deviation dL of a device point (the probe centre, with its probing direction) from the
    ''' CAD surface (Surfaces) or from the active sphere (3D Item), along the nominal's outer
    ''' normal: positive outside the material, negative inside. It is shown green within
    ''' LowTol..HighTol, red above and blue below; a point farther than Proximity from the
    ''' surface shows no value.
    ''' </summary>
    Private Sub Calculate(ByVal oPoint As pwiMathbox.Point3D, ByVal oDirection As pwiMathbox.Vector3D)
        Dim oNormal As pwiMathbox.UnitVector3D
        Dim oProbingDirection As New pwiMathbox.UnitVector3D
        oProbingDirection.SetCoordinates(oDirection.I, oDirection.J, oDirection.K)
        ' The surface is touched one probe radius along the probing direction.
        oPointActual = ProbeCompensatedPoint(oPoint, oProbingDirection, dProbeDiameter / 2)

        If iMode = 0 Then
            oSurfacePoint = doc.FindClosestPoint(oPointActual)
            If oSurfacePoint Is Nothing Then no_value() : Exit Sub
            oPointNominal = oSurfacePoint.Point
            oNormal = oSurfacePoint.Normal
        Else
            Dim oItem As SylaDor.SequenceItem = doc.ActiveItem
            If oItem Is Nothing OrElse oItem.ItemType <> SylaDor.PWI_EntityItemType.pwi_ent_Feat_Sphere_ Then no_value() : Exit Sub
            Dim oCentre As pwiMathbox.Point3D = oItem.PropertyCentre.NominalCoord
            oNormal = UnitDirectionThrough2Points(oPointActual, oCentre)
            oPointNominal = oMathBox.TranslatePoint(oCentre, oNormal, oItem.PropertyRadius.Nominal)
        End If

        dDL = oMathBox.DotProduct(DirectionThrough2Points(oPointActual, oPointNominal), oNormal)
        If Math.Abs(dDL) > dProximity Then no_value() : Exit Sub
        dX = oPointActual.X
        dY = oPointActual.Y
        dZ = oPointActual.Z

        Dim cColour As Color = Color.Green
        If dDL > dHighTol Then cColour = Color.Red
        If dDL < dLowTol Then cColour = Color.Blue
        dro.ForeColor = cColour
        DislpayValueLabel(droT, dDL, cColour)
        DislpayCoordinates(dX, dY, dZ, cColour)
    End Sub

End Class
