Partial Public Class diaNominals

    ''' <summary>
    ''' Gives the item the strategy template with the safe height dZ (see
    ''' PI_OMV_pritevel.SetItemStrategy).
    ''' </summary>
    Private Sub UpdateInspGroupStrategy(ByVal oItem As SylaDor.SequenceItem, ByVal dZ As Double, ByVal eTemplate As SylaDor.PWI_MethodTemplate)
        PI_OMV_pritevel.SetItemStrategy(oItem, dZ, eTemplate)
    End Sub

End Class
