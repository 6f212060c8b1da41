''' <summary>
''' Lists the units a value can be measured in (usage, points, value points or calendar and clock
''' time spans), marked for XML serialization under a fixed namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.torvozo.com/contractor/dtaservice/v9_1/common")>  _
Public Enum ValueUnitEnum As Integer

    Usage = 0

    Point = 1

    ValuePoint = 2

    Year = 3

    Month = 4

    Week = 5

    Day = 6

    Hour = 7

    Minute = 8

    Season = 9
End Enum
