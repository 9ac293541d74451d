Imports System.Xml
Imports DrariRen.objects
Imports Xunit

' R4: XML elements to object properties (ParseObjects) and parameter rows to settings (parseconfig).
Public Class ParserTests
    ''' <summary>
    ''' This nested station class stands in for real types within these tests. It has one property
    ''' for each conversion ParseObjects must make.
    ''' </summary>
    Public Class station
        Public Property id As String
        Public Property port As Integer
        Public Property enabled As Boolean
        Public Property created As DateTime
        Public Property price As Double
        ''' <summary>
        ''' A property with no matching element keeps its current value.
        ''' </summary>
        Public Property note As String = "kept"
        Public Property slot As Short
        Public Property calls As Long
        Public Property ticks As ULong
    End Class

    ''' <summary>
    ''' parseconfig writes shared properties. It finds the nested class named by the process
    ''' element, then the property named by the name element.
    ''' </summary>
    Public Class config
        Public Class ami
            Public Shared Property host As String
            Public Shared Property port As Integer
            Public Shared Property secure As Boolean
            Public Shared Property started As DateTime
            Public Shared Property missing As String
        End Class
    End Class

    <Fact>
    Public Sub ParseObjectsFillsPropertiesByTypeFromElements()
        Dim s As Object = New station With {.price = 9}
        Dim xml = <row><id>wrong</id><username>st12</username><port>5038</port><enabled>TRUE</enabled>
                      <created>2026-12-15 10:30:00</created><price>3.5</price>
                      <slot>5</slot><calls>9000000000</calls><ticks>18000000000000000000</ticks></row>
        ' Even though an id element is present, result.id comes from username, as the assertion
        ' below shows.
        Dim result = DirectCast(New parser().ParseObjects(xml, s), station)
        Assert.Equal("st12", result.id)
        Assert.Equal(5038, result.port)
        ' "TRUE" in capitals still converts to True.
        Assert.True(result.enabled)
        Assert.Equal(New DateTime(2026, 12, 15, 10, 30, 0), result.created)
        ' The price element replaces the 9 set before parsing.
        Assert.Equal(3.5, result.price)
        Assert.Equal("kept", result.note)
        ' Every integer property gets a value of its own type.
        Assert.Equal(5S, result.slot)
        Assert.Equal(9000000000L, result.calls)
        Assert.Equal(18000000000000000000UL, result.ticks)
        ' With no XML, ParseObjects returns Nothing and leaves the object untouched.
        Assert.Null(New parser().ParseObjects(Nothing, s))
    End Sub

    <Fact>
    Public Sub ParseObjectsRaisesTextThatCannotBeConverted()
        ' Text that cannot be converted makes the conversion error propagate to the caller.
        Assert.Throws(Of InvalidCastException)(Function() New parser().ParseObjects(<row><port>abc</port></row>, New station))
    End Sub

    <Fact>
    Public Sub ParseconfigSetsSharedSettingsAndCountsMissingOrUnknownOnes()
        Dim doc As New XmlDocument
        doc.LoadXml("<DocumentElement>" &
                    "<parameter><process>ami</process><name>host</name><value>127.0.0.1</value></parameter>" &
                    "<parameter><process>ami</process><name>port</name><value>5038</value></parameter>" &
                    "<parameter><process>ami</process><name>secure</name><value>True</value></parameter>" &
                    "<parameter><process>ami</process><name>started</name><value>2026-01-01</value></parameter>" &
                    "<parameter><process>other</process><name>missing</name><value>x</value></parameter>" &
                    "</DocumentElement>")
        ' The return value counts entries that were not set, here 2. Making port unconvertible
        ' raises the count by one to 3, and a Nothing settings object gives 999.
        Assert.Equal(2, New parser().parseconfig(doc, New config()))
        Assert.Equal("127.0.0.1", config.ami.host)
        Assert.Equal(5038, config.ami.port)
        Assert.True(config.ami.secure)
        ' A value that cannot be converted counts as not set.
        doc.SelectSingleNode("//parameter[name='port']/value").InnerText = "abc"
        Assert.Equal(3, New parser().parseconfig(doc, New config()))
        Assert.Equal(999, New parser().parseconfig(doc, Nothing))
    End Sub
End Class
