' Attaches a small always-on-top window to SylaDor's active document and turns each probe contact
' point and device tracking point into a point and unit direction for Calculate, while showing
' proximity and tolerance settings and a readout of a value plus X, Y and Z. Form1_Load runs
' InitialisePIDeviation, which reads the document, scales the millimetre defaults when the
' document is in inches, fills the display, calls BindDocumentAndDevice and only then creates
' oTrackingPoints on whatever oProtocol holds. TakePoint shares doc, oTransform and bNoCAD with
' TrackingPoints and CheckForAlignment. Item, mode and connection changes clear the readout
' through no_value before rebinding.
Imports pwiMathbox = PWIMATHBOXLib

Public Class Form1

    ''' <summary>
    ''' ProtocolConnected compares this with pi.YearNumber and ends the process when SylaDor reports
    ''' a lower year.
    ''' </summary>
    Const iMinimumSylaDorVersion As Int32 = 2021
    ''' <summary>
    ''' Declared WithEvents so that document activation, deactivation, connection and active-item
    ''' events reach the handlers below.
    ''' </summary>
    Private WithEvents pi As New SylaDor.Application

    Public WithEvents oCMMDriver As CMMDRIVER3Lib.CMMDriver
    Public WithEvents oProtocol As CMMDRIVER3Lib.CMMProtocol

    ''' <summary>
    ''' Created in InitialisePIDeviation; its TrackingPoint event reaches TakePoint with
    ''' bContactPoint False.
    ''' </summary>
    Private WithEvents oTrackingPoints As CMMProtocolLib.TemperedTrackingPoints

    'cmm driver variables
#Region ":global varibales"

    ''' <summary>
    ''' Millimetres to inches, e.g. the 3 mm default proximity becomes 3 * 0.0393700787 = 0.118 in.
    ''' </summary>
    Const dInches As Double = 0.0393700787
    ''' <summary>
    ''' Decimal places for every FormatNumber display; replaced by doc.NumberOfDigits once a
    ''' document is found.
    ''' </summary>
    Dim iNumberOfDigits As Integer = 3
    Public iTrackingPointsCounter As Integer = 0
    ' the mathbox
    Dim oMathBox As pwiMathbox.MathToolbox
    Dim oPointActual As pwiCOMGeometry.IPoint3D
    Dim oMeasure As SylaDor.measure
    Dim oTransform As PWIMATHBOXLib.Transform = New PWIMATHBOXLib.Transform
    Dim oPointNominal As pwiCOMGeometry.IPoint3D
    Dim dProbeDiameter As Double = 0
    Dim dReturnDeviation As Double = 0
    Dim sDeV As String = ""
    Dim oSurfacePoint As SylaDor.ISurfacePoint

    ''' <summary>
    ''' Defaults are in millimetres; InitialisePIDeviation scales them when the document uses
    ''' inches, and the TextChanged handlers overwrite them with whatever the boxes hold.
    ''' </summary>
    Dim dProximity As Double = 3 'mm
    Dim dLowTol As Double = -0.2 'mm
    Dim dHighTol As Double = 0.2 'mm
    Dim sizeFrame As Size
    Dim sizeForm As Size

    Dim dDL, dX, dY, dZ As Double
    ''' <summary>
    ''' Set by TrackingPoints from CheckforCAD; True means the document has no CAD files, and
    ''' TakePoint then skips oTransform.
    ''' </summary>
    Dim bNoCAD As Boolean = False

#End Region
    Private WithEvents doc As SylaDor.Document
    ''' <summary>
    ''' Set to 0 by rbAlignment and 1 by rb3Ditem.
    ''' </summary>
    Dim iMode As Integer = 0

    ''' <summary>
    ''' When called off the UI thread it queues itself through BeginInvoke, so the second call takes
    ''' the Else branch; the caller returns before Enabled changes.
    ''' </summary>
    Private Sub SetControlEnabled(ctl As Control, enabled As Boolean)
        If ctl.InvokeRequired Then
            ctl.BeginInvoke(New Action(Of Control, Boolean)(AddressOf SetControlEnabled), ctl, enabled)
        Else
            ctl.Enabled = enabled
        End If
    End Sub
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        InitialisePIDeviation()
    End Sub

    ''' <summary>
    ''' Runs on load and after every unit change; with no active document it shows a message and
    ''' ends the process.
    ''' </summary>
    Public Sub InitialisePIDeviation()

        'connect to PI

        ' Attempt to retrieve an instance of the currently active PI application.
        If pi.ActiveDocument Is Nothing Then
            MessageBox.Show("No active document")
            End
        Else
            pi.Visible = True
            doc = pi.ActiveDocument

            'find the number of digits for this doc
            iNumberOfDigits = doc.NumberOfDigits
        End If

        ' Multiplies whatever the fields hold at call time, e.g. 0.2 mm becomes 0.00787 in.
        If doc.Units = pwiMathbox.PWI_Units.PWI_UNIT_INCH Then

            dProximity = dProximity * dInches
            dHighTol = dHighTol * dInches
            dLowTol = dLowTol * dInches

        End If

        ' Writing the boxes raises their TextChanged handlers, which parse the text back, so each
        ' field ends up holding the rounded value shown, e.g. 0.00787 with 3 digits becomes 0.008.
        DislpayValueTextBox(txtProximity, dProximity)
        DislpayValueTextBox(txtHighTol, dHighTol)
        DislpayValueTextBox(txtLowTol, dLowTol)
        DislpayValueLabel(droT, 0, Color.Black)
        DislpayCoordinates(0, 0, 0, Color.Black)
        CheckBox2.Text = "DL + XYZ"
        ' In alignment mode the XYZ panel is ticked and shown; in 3D item mode it is unticked and
        ' the checkbox hidden.
        If rbAlignment.Checked = True Then
            CheckBox2.Checked = True
        ElseIf rb3Ditem.Checked = True Then
            CheckBox2.Checked = False
            CheckBox2.Visible = False
        End If

        ResizeAccordingToDRO()

        Me.MaximizeBox = False
        Me.TopMost = True 'stay on top of things, or else!
        ' Turns off the WinForms cross-thread check, so handlers running on driver threads can
        ' write to controls directly.
        Control.CheckForIllegalCrossThreadCalls = False 'allows the application to show up first without this.
        BindDocumentAndDevice()
        ' Receives oProtocol as it stands at this point; ProtocolConnected is the shown place that
        ' assigns it from the driver's ActiveProtocol.
        oTrackingPoints = New CMMProtocolLib.TemperedTrackingPoints
        oTrackingPoints.CMMProtocol = oProtocol

        doc = pi.ActiveDocument

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reports only True; the failure path ends the process.
    ''' </summary>
    Private Function ConnectToPI() As Boolean

        ConnectToPI = False

        ' Attempt to retrieve an instance of the currently active PI application.
        If pi.ActiveDocument Is Nothing Then
            MessageBox.Show("No active document")
            End
        Else
            pi.Visible = True
            doc = pi.ActiveDocument

            iNumberOfDigits = doc.NumberOfDigits
            ConnectToPI = True
        End If


    End Function

    'displayed as is, result is in double
    Private Sub DislpayValueTextBox(ByVal txBox As TextBox, ByVal dValue As Double)

        ' FormatNumber rounds to iNumberOfDigits places, e.g. 0.11811 with 3 digits shows 0.118.
        txBox.Text = FormatNumber(dValue, iNumberOfDigits)

    End Sub
    Private Sub DislpayValueLabel(ByVal txBox As Label, ByVal dValue As Double, ByVal colorColour As Color)

        'text is shown in double: keep
        txBox.ForeColor = colorColour
        txBox.Text = FormatNumber(dValue, iNumberOfDigits)

    End Sub
    ''' <summary>
    ''' A string with "e" or "E" after its first character goes to Decimal.TryParse in the current culture, exponent allowed.
    ''' Anything else is parsed with the invariant culture. A failed parse returns 0, e.g. "abc"
    ''' gives 0 and "0.2" gives 0.2.
    ''' </summary>
    Public Function dblConvert(ByVal s As String) As Double
        ' from VB6
        If InStr(1, s, "e", CompareMethod.Text) > 1 Then
            Decimal.TryParse(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, dblConvert)
        Else
            Try
                ' The Decimal result widens to Double; an empty box throws here and yields 0, so
                ' clearing a box sets its value to 0.
                dblConvert = Convert.ToDecimal(s, System.Globalization.CultureInfo.InvariantCulture)
            Catch
            End Try
        End If
    End Function
    Private Sub DislpayCoordinates(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal cColour As Color)

        DislpayValueLabel(txX, X, cColour)
        DislpayValueLabel(txY, Y, cColour)
        DislpayValueLabel(txZ, Z, cColour)

    End Sub
    ''' <summary>
    ''' Two fixed sizes: 450 by 200 with the XYZ panel hidden, or 450 by 385 with it shown, chosen
    ''' by CheckBox2.
    ''' </summary>
    Public Sub ResizeAccordingToDRO()

        Dim size As New Size

        If CheckBox2.Checked = False Then

            size.Height = 200
            size.Width = 450

            xyz.Visible = False
            Me.Size = size
            Me.Refresh()
            Exit Sub

        End If

        size.Height = 385
        size.Width = 450

        xyz.Visible = True
        Me.Size = size
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Ends the process if SylaDor is older than iMinimumSylaDorVersion or is not Premium
    ''' or Ultimate. Returns True only when both the protocol and the document report connected.
    ''' </summary>
    Private Function ProtocolConnected() As Boolean
        ProtocolConnected = False

        'Check for the correct version of SylaDor
        If pi.YearNumber < iMinimumSylaDorVersion Then

            MessageBox.Show("This application runs with SylaDor " & iMinimumSylaDorVersion & " or later", "Version Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End

        End If

        'Need to make sure the user has at least Premium or Ultimate 
        If (pi.ProductType = SylaDor.lcnProductType.lcnPRODUCT_TYPE_PREMIUM Or pi.ProductType = SylaDor.lcnProductType.lcnPRODUCT_TYPE_ULTIMATE) = False Then

            MessageBox.Show("This application runs with SylaDor Premium or Ultimate.", "Wrong product type", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End

        End If


        ' Get the SylaDor's CMM driver instance
        oCMMDriver = pi.CMMDriver

        ' CType throws InvalidCastException if the active protocol is not a
        ' CMMDRIVER3Lib.CMMProtocol.
        oProtocol = CType(oCMMDriver.ActiveProtocol, CMMDRIVER3Lib.CMMProtocol)

        'make sure a device is connected

        If oProtocol.Connected = True AndAlso doc.ConnectedState = True Then

            ProtocolConnected = True
            Exit Function
        Else
            Exit Function
        End If


    End Function

    ''' <summary>
    ''' Returns the result of GetActivePositioningMatrix; only on success is oTransform replaced by
    ''' a fresh Transform, otherwise a message is shown and the old one kept.
    ''' </summary>
    Private Function CheckForAlignment() As Boolean

        CheckForAlignment = GetActivePositioningMatrix()

        If CheckForAlignment = False Then

            MessageBox.Show("No alignment")

            Exit Function
        End If

        oTransform = New PWIMATHBOXLib.Transform

    End Function
    ''' <summary>
    ''' True means the document holds no CAD files; TrackingPoints stores it in bNoCAD.
    ''' </summary>
    Private Function CheckforCAD() As Boolean

        CheckforCAD = False
        If doc.CADFiles.Count = 0 Then
            CheckforCAD = True
        End If

    End Function
    ''' <summary>
    ''' Scales X, Y and Z by dInches for inch documents, e.g. 25.4 becomes 1.0, while I, J and K
    ''' stay unscaled as a direction. The point and direction pass through oTransform unless bNoCAD
    ''' is set, the direction is unified and Calculate receives both; any exception from Calculate
    ''' is swallowed, so a failing point leaves the readout unchanged.
    ''' </summary>
    Private Sub TakePoint(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal I As Double, ByVal J As Double, ByVal K As Double, ByVal bContactPoint As Boolean)

        doc = pi.ActiveDocument

        'check units are correct
        If doc.Units = pwiMathbox.PWI_Units.PWI_UNIT_INCH Then

            X = X * dInches
            Y = Y * dInches
            Z = Z * dInches

        End If

        Dim oDPoint As New pwiMathbox.Point3D
        oDPoint.SetCoordinates(X, Y, Z)

        Dim oDirection As New pwiMathbox.Vector3D
        oDirection.SetCoordinates(I, J, K)

        If bNoCAD = False Then

            oTransform.TransformFrom(oDPoint)
            oTransform.TransformFrom(oDirection)

        End If

        ' Unified after the transform so the direction handed to Calculate has unit length.
        oDirection.Unify()

        Try

            Calculate(oDPoint, oDirection)

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Sets the readout to 0 in black, so values from a previous item or mode are not left on
    ''' screen.
    ''' </summary>
    Private Sub no_value()
        Dim color As Color
        color = Color.Black
        dro.ForeColor = color

        DislpayValueLabel(droT, 0, color)
        DislpayValueLabel(txX, 0, color)
        DislpayValueLabel(txY, 0, color)
        DislpayValueLabel(txZ, 0, color)
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Moves the point dIst along the unit vector through oMathBox; any exception returns the input
    ''' point unchanged.
    ''' </summary>
    Private Function ProbeCompensatedPoint(ByVal oPOintToCompensate As pwiMathbox.Point3D, ByVal oUnitV As pwiMathbox.UnitVector3D, ByVal dIst As Double) As pwiMathbox.Point3D
        'function returns a point, so all paths must return a point

        ProbeCompensatedPoint = New pwiMathbox.Point3D
        Try
            ProbeCompensatedPoint = oMathBox.TranslatePoint(oPOintToCompensate, oUnitV, dIst)

            Exit Function
        Catch ex As Exception

            ProbeCompensatedPoint = oPOintToCompensate

        End Try

    End Function

    Private Sub oTrackingPoints_TrackingPoint(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal I As Double, ByVal J As Double, ByVal K As Double) Handles oTrackingPoints.TrackingPoint

        ' Reasserted on every point so the window stays above SylaDor while measuring.
        Me.TopMost = True

        TakePoint(X, Y, Z, I, J, K, False)

    End Sub
    ''' <summary>
    ''' Refreshes doc and bNoCAD; the Boolean from GetActivePositioningMatrix is discarded here.
    ''' </summary>
    Public Sub TrackingPoints()

        doc = pi.ActiveDocument
        bNoCAD = CheckforCAD()
        GetActivePositioningMatrix()

    End Sub

    Private Sub pi_DocumentActivate(doc As SylaDor.Document) Handles pi.DocumentActivate

    End Sub

    ''' <summary>
    ''' Deactivating the document ends the whole process.
    ''' </summary>
    Private Sub pi_DocumentDeactivate(doc As SylaDor.Document) Handles pi.DocumentDeactivate

        End

    End Sub

    Const VEC_PI As Double = 3.1415925436

    Public Function Rad2Degree(ByVal dRadians As Double) As Double
        ' E.g. VEC_PI radians gives exactly 180.
        Rad2Degree = (180 * dRadians) / VEC_PI

    End Function

    Public Function ArcCos(ByVal douAngle As Double) As Double
        ' Computes arccos as half of VEC_PI minus atan(x / sqrt(1 - x*x)), so 0 gives 1.5707962718
        ' and 1 gives about 0 through an infinite ratio; beyond -1 to 1 the square root is NaN.
        ArcCos = -Math.Atan(douAngle / Math.Sqrt(1 - douAngle * douAngle)) + 1.5707962718
    End Function

    Private Function Cos(ByVal dAngle As Double) As Double

        ' Always non-negative because the square root drops the sign, e.g. an angle of pi returns
        ' 1.
        Cos = Math.Sqrt(1 - Math.Sin(dAngle) * Math.Sin(dAngle))

    End Function
    ''' <summary>
    ''' Scales each component of the unit direction by dCosine, so the length equals dCosine.
    ''' </summary>
    Private Function VecAtAngle(ByVal oDirection As pwiCOMGeometry.IUnitVector3D, ByVal dCosine As Double) As pwiCOMGeometry.IVector3D
        Dim oVector3D As pwiMathbox.Vector3D

        'Create a vector
        oVector3D = New pwiMathbox.Vector3D

        'assign the vector components
        oVector3D.SetCoordinates(oDirection.I * dCosine, oDirection.J * dCosine, oDirection.K * dCosine)

        ' return new vector
        Return oVector3D

    End Function
    ''' <summary>
    ''' Same scaled components as VecAtAngle, stored in a UnitVector3D.
    ''' </summary>
    Private Function UnitVecAtAngle(ByVal oDirection As pwiCOMGeometry.IUnitVector3D, ByVal dCosine As Double) As pwiCOMGeometry.IUnitVector3D

        Dim oUnitVector As pwiMathbox.UnitVector3D

        'Create a unit vector
        oUnitVector = New pwiMathbox.UnitVector3D

        'assign the vector components
        oUnitVector.SetCoordinates(oDirection.I * dCosine, oDirection.J * dCosine, oDirection.K * dCosine)

        'return new unit vector
        Return oUnitVector

    End Function

    ''' <summary>
    ''' Points from opoint2 towards oPoint1, e.g. (1,0,0) and (0,0,0) give (1,0,0).
    ''' </summary>
    Private Function UnitDirectionThrough2Points(ByVal oPoint1 As pwiMathbox.Point3D, ByVal opoint2 As pwiMathbox.Point3D) As pwiMathbox.UnitVector3D
        'Returns a unit vector through two points

        Dim oVector3D As New pwiMathbox.Vector3D

        'find the vector components
        oVector3D.SetCoordinates(oPoint1.X - opoint2.X, oPoint1.Y - opoint2.Y, oPoint1.Z - opoint2.Z)

        Dim oUNitV3D As New pwiMathbox.UnitVector3D

        'unify the vector
        oVector3D.Unify()
        oUNitV3D.SetCoordinates(oVector3D.I, oVector3D.J, oVector3D.K)

        'return the unit vector
        UnitDirectionThrough2Points = oUNitV3D

    End Function
    ''' <summary>
    ''' Not unified: its length equals the distance between the points.
    ''' </summary>
    Private Function DirectionThrough2Points(ByVal oPoint1 As pwiMathbox.Point3D, ByVal opoint2 As pwiMathbox.Point3D) As pwiMathbox.Vector3D
        'Returns a vector through two points

        Dim oVU As New pwiMathbox.Vector3D

        'find the vector components
        oVU.SetCoordinates(oPoint1.X - opoint2.X, oPoint1.Y - opoint2.Y, oPoint1.Z - opoint2.Z)

        'return the vector
        DirectionThrough2Points = oVU
    End Function

    ''' <summary>
    ''' Has no Handles clause, so it runs only if called; txtProximity_TextChanged_1 is the attached
    ''' handler.
    ''' </summary>
    Private Sub txtProximity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            dProximity = dblConvert(txtProximity.Text)
        Catch ex As Exception
            txtProximity.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Lets through digits, backspace, comma, minus and period; any other key becomes ChrW(0),
    ''' which the TextBox ignores. Pasted text does not pass through KeyPress.
    ''' </summary>
    Private Sub TxtBoxFilter(ByVal e As KeyPressEventArgs)
        Select Case e.KeyChar
            Case ControlChars.Back  ' backspace
            ' process it
            Case ","
            ' process it
            Case "-"
            ' process it
            Case "."
            ' process it
            Case Else
                ' ignore
                If Not Char.IsNumber(e.KeyChar) Then
                    e.KeyChar = ChrW(0)
                End If
        End Select
    End Sub

    Private Sub txtProximity_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProximity.KeyPress
        TxtBoxFilter(e)

    End Sub

    Private Sub txtHighTol_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHighTol.KeyPress
        TxtBoxFilter(e)
    End Sub

    Private Sub txtLowTol_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtLowTol.KeyPress
        TxtBoxFilter(e)
    End Sub

    Private Sub oProtocol_ContactPoint(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal i As Double, ByVal j As Double, ByVal k As Double) Handles oProtocol.ContactPoint

        'take point and do calculations
        Me.TopMost = True
        TakePoint(x, y, z, i, j, k, True)
    End Sub

    ''' <summary>
    ''' Refreshes both readouts when ticked, then resizes the form to match.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged

        If CheckBox2.Checked = True Then
            dro.Refresh()
            xyz.Refresh()

        End If

        ResizeAccordingToDRO()
        Me.Refresh()

        dro.Refresh()
    End Sub

    Private Sub ToolStripMenu1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStripMenu1.ItemClicked

    End Sub

    ''' <summary>
    ''' Clears the readout, drops oTransform and rebinds before the connection changes; accepted is
    ''' left as SylaDor passed it.
    ''' </summary>
    Private Sub pi_CMMConnectionAboutToChange(connected As Boolean, ByRef accepted As Boolean) Handles pi.CMMConnectionAboutToChange
        no_value()
        Me.Refresh()
        oTransform = Nothing
        BindDocumentAndDevice()

        InitializeComponent()
        Me.Refresh()

    End Sub

    Private Sub pi_OnActiveItemChange(Item As SylaDor.ISequenceItem) Handles pi.OnActiveItemChange
        no_value()
        Me.Refresh()
        BindDocumentAndDevice()
    End Sub

    ''' <summary>
    ''' The document's item change gets the same reset as the application's one above.
    ''' </summary>
    Private Sub doc_OnActiveItemChange(pMeasure As SylaDor.ISequenceItem) Handles doc.OnActiveItemChange
        no_value()
        Me.Refresh()
        BindDocumentAndDevice()
    End Sub

    Private Sub txtProximity_TextChanged_1(sender As Object, e As EventArgs) Handles txtProximity.TextChanged
        ' Reformatting changes the text and raises this handler again; the second pass produces
        ' the same text, so TextChanged stops.
        dProximity = dblConvert(txtProximity.Text)
        DislpayValueTextBox(txtProximity, dProximity)
        Me.Refresh()
    End Sub

    Private Sub txtLowTol_TextChanged(sender As Object, e As EventArgs) Handles txtLowTol.TextChanged
        dLowTol = dblConvert(txtLowTol.Text)
        DislpayValueTextBox(txtLowTol, dLowTol)

        Me.Refresh()
    End Sub

    Private Sub rbAlignment_CheckedChanged(sender As Object, e As EventArgs) Handles rbAlignment.CheckedChanged
        no_value()
        ' Alignment mode always shows the XYZ panel again.
        iMode = 0
        CheckBox2.Checked = True
        CheckBox2.Visible = True

        BindDocumentAndDevice()
        Me.Refresh()
    End Sub

    Private Sub rb3Ditem_CheckedChanged(sender As Object, e As EventArgs) Handles rb3Ditem.CheckedChanged
        no_value()
        iMode = 1
        BindDocumentAndDevice()
        Me.Refresh()
    End Sub

    Private Sub WarningToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WarningToolStripMenuItem.Click
        MessageBox.Show("'Tracking Points Deviation' uses the tracking points supplied by the device. These are potentially less accurate than a contact point when the acquire button is pressed." & " Tracking points are generally provided for positioning feedback, not for inspection.", "Important Notice:", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' TopMost is dropped so the dialog can sit above this form, then restored once it closes.
        Me.TopMost = False
        Deviation_Tracking.AboutBox1.ShowDialog()
        Me.TopMost = True

    End Sub

    Private Sub doc_OnUnitChange(ByVal newUnits As pwiMathbox.PWI_Units) Handles doc.OnUnitChange
        ' InitialisePIDeviation scales only towards inches, so going back to millimetres scales back here.
        If newUnits <> pwiMathbox.PWI_Units.PWI_UNIT_INCH Then
            dProximity = dProximity / dInches
            dHighTol = dHighTol / dInches
            dLowTol = dLowTol / dInches
        End If
        ' Rerunning it also refreshes the digit count and rescales towards inches when the new
        ' units are inches.
        InitialisePIDeviation()
    End Sub

    Private Sub txtHighTol_TextChanged(sender As Object, e As EventArgs) Handles txtHighTol.TextChanged
        dHighTol = dblConvert(txtHighTol.Text)
        DislpayValueTextBox(txtHighTol, dHighTol)
        Me.Refresh()
    End Sub


End Class
