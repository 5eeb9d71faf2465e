' Scans the plan-feature chains of a parsed LandXML document and logs an error line for each chain
' lacking a code; callers see results only through the writer.
Imports LandXMLNamespace

Module modVerfiy


    Public Sub VerifyLandXML(ByVal lxml As LandXML, ByVal wlog As System.IO.StreamWriter)
        Dim iserror As Boolean = False


        'PlanFeatures
        If Not lxml.PlanFeatures Is Nothing Then
            Dim pf As LandXMLNamespace.LandXMLPlanFeatures
            Dim pff As LandXMLNamespace.LandXMLPlanFeaturesPlanFeature
            Dim pfc As LandXMLNamespace.LandXMLPlanFeaturesPlanFeatureCoordGeomChain
            For Each pf In lxml.PlanFeatures
                For Each pff In pf.PlanFeature
                    For Each pfc In pff.CoordGeom
                        ' OrElse keeps Trim from seeing Nothing, and whitespace-only codes also
                        ' count as missing.
                        If pfc.code Is Nothing OrElse Trim(pfc.code) = "" Then
                            iserror = True
                            wlog.WriteLine(" ERROR: A chain in plan feature named " & pff.name & " does not have a code.")
                        End If
                    Next
                Next
            Next
        End If
        ' The blank separator line is written only after at least one error.
        If iserror Then wlog.WriteLine("")
    End Sub


End Module
