Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace Global.LandXMLNamespace

    ''' <summary>
    ''' A LandXML 1.2 document. Elements and attributes that are not named here are kept in Any and
    ''' AnyAttr, so Read and Write carry them through unchanged.
    ''' </summary>
    <XmlType(AnonymousType:=True, Namespace:=LandXML.XmlNamespace), XmlRoot("LandXML", Namespace:=LandXML.XmlNamespace, IsNullable:=False)>
    Public Class LandXML
        Public Const XmlNamespace As String = "http://www.landxml.org/schema/LandXML-1.2"

        <XmlAnyElement()> Public Any() As XmlElement
        <XmlElement("CgPoints")> Public CgPoints() As LandXMLCgPoints
        <XmlElement("PlanFeatures")> Public PlanFeatures() As LandXMLPlanFeatures
        <XmlAnyElement("PipeNetworks", Namespace:=LandXML.XmlNamespace)> Public PipeNetworks() As XmlElement
        <XmlAnyAttribute()> Public AnyAttr() As XmlAttribute

        ''' <summary>
        ''' Made once, since building a serializer is slow and Convert both reads and writes.
        ''' </summary>
        Private Shared ReadOnly Serializer As New XmlSerializer(GetType(LandXML))

        Public Shared Function Read(ByVal path As String) As LandXML
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
                Return CType(Serializer.Deserialize(stream), LandXML)
            End Using
        End Function

        ''' <summary>
        ''' An empty path writes nothing.
        ''' </summary>
        Public Sub Write(ByVal path As String)
            If path Is Nothing OrElse path.Trim = "" Then Return
            ' XmlWriter, unlike the serializer's own text writer, keeps tabs in attributes as &#x9;.
            Using writer As XmlWriter = XmlWriter.Create(path, New XmlWriterSettings With {.Indent = True})
                Serializer.Serialize(writer, Me)
            End Using
        End Sub

        ''' <summary>
        ''' A copy whose collections can be replaced or added to without changing this document.
        ''' </summary>
        Public Function Clone() As LandXML
            Return CType(Me.MemberwiseClone, LandXML)
        End Function

        Public Function AddPoints(ByVal points As LandXMLCgPoints) As LandXMLCgPoints
            CgPoints = Append(CgPoints, points)
            Return points
        End Function

        Public Function AddFeatures(ByVal features As LandXMLPlanFeatures) As LandXMLPlanFeatures
            PlanFeatures = Append(PlanFeatures, features)
            Return features
        End Function

        ''' <summary>
        ''' A new array holding the items of list, or none, and then item.
        ''' </summary>
        Friend Shared Function Append(Of T)(ByVal list() As T, ByVal item As T) As T()
            Dim result(If(list Is Nothing, 0, list.Length)) As T
            If list IsNot Nothing Then list.CopyTo(result, 0)
            result(result.Length - 1) = item
            Return result
        End Function
    End Class

    <XmlType(AnonymousType:=True, Namespace:=LandXML.XmlNamespace)>
    Public Class LandXMLCgPoints
        <XmlElement("CgPoint")> Public CgPoint() As LandXMLCgPointsCgPoint
        <XmlAnyElement()> Public Any() As XmlElement
        <XmlAttribute()> Public name As String
        <XmlAttribute()> Public desc As String
        <XmlAnyAttribute()> Public AnyAttr() As XmlAttribute

        Public Sub AddPoint(ByVal point As LandXMLCgPointsCgPoint)
            CgPoint = LandXML.Append(CgPoint, point)
        End Sub
    End Class

    <XmlType(AnonymousType:=True, Namespace:=LandXML.XmlNamespace)>
    Public Class LandXMLCgPointsCgPoint
        <XmlAttribute()> Public name As String
        <XmlAttribute()> Public code As String
        <XmlAttribute()> Public role As String
        <XmlAttribute()> Public zoneNumber As String
        <XmlAttribute()> Public pointGeometry As String
        <XmlAttribute()> Public DTMAttribute As String
        <XmlAttribute()> Public desc As String
        <XmlAnyAttribute()> Public AnyAttr() As XmlAttribute
        ''' <summary>
        ''' The coordinates as written: "northing easting [elevation]".
        ''' </summary>
        <XmlText()> Public Value As String
    End Class

    <XmlType(AnonymousType:=True, Namespace:=LandXML.XmlNamespace)>
    Public Class LandXMLPlanFeatures
        <XmlElement("PlanFeature")> Public PlanFeature() As LandXMLPlanFeaturesPlanFeature
        <XmlAnyElement()> Public Any() As XmlElement
        <XmlAttribute()> Public name As String
        <XmlAnyAttribute()> Public AnyAttr() As XmlAttribute

        Public Sub AddFeature(ByVal feature As LandXMLPlanFeaturesPlanFeature)
            PlanFeature = LandXML.Append(PlanFeature, feature)
        End Sub
    End Class

    <XmlType(AnonymousType:=True, Namespace:=LandXML.XmlNamespace)>
    Public Class LandXMLPlanFeaturesPlanFeature
        <XmlArray("CoordGeom"), XmlArrayItem("Chain", IsNullable:=False)> Public CoordGeom() As LandXMLPlanFeaturesPlanFeatureCoordGeomChain
        <XmlElement("FieldNote")> Public FieldNote As String
        <XmlAnyElement()> Public Any() As XmlElement
        <XmlAttribute()> Public name As String
        <XmlAttribute()> Public desc As String
        <XmlAnyAttribute()> Public AnyAttr() As XmlAttribute
    End Class

    <XmlType(AnonymousType:=True, Namespace:=LandXML.XmlNamespace)>
    Public Class LandXMLPlanFeaturesPlanFeatureCoordGeomChain
        <XmlAttribute()> Public code As String
        <XmlAttribute()> Public station As String
        <XmlAttribute()> Public desc As String
        <XmlAttribute()> Public DTMAttribute As String
        <XmlAttribute()> Public zone As String
        <XmlAnyAttribute()> Public AnyAttr() As XmlAttribute
        ''' <summary>
        ''' The names of the chain's points, separated by spaces.
        ''' </summary>
        <XmlText()> Public Value As String
    End Class

End Namespace
