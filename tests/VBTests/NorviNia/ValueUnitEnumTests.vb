' Checks that the XML serializer writes and reads the value unit enum by member name, and which
' member is its zero value.
Imports System.IO
Imports System.Xml.Serialization
Imports NorviNia

Public Class ValueUnitEnumTests
    <Fact>
    Public Sub ValueUnits_TravelInTheServiceXmlByName()
        Dim serializer As New XmlSerializer(GetType(ValueUnitEnum))
        Dim writer As New StringWriter()
        serializer.Serialize(writer, ValueUnitEnum.Season)
        Assert.Contains(">Season</ValueUnitEnum>", writer.ToString())
        ' Swapping the element text for Week must read back as Week, so values are matched by
        ' name.
        Dim read As Object = serializer.Deserialize(New StringReader(writer.ToString().Replace(">Season<", ">Week<")))
        Assert.Equal(ValueUnitEnum.Week, read)
        ' New ValueUnitEnum() is the zero value, which must be Usage.
        Assert.Equal(ValueUnitEnum.Usage, New ValueUnitEnum())
    End Sub
End Class
