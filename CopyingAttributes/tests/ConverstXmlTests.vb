Imports System.IO
Imports Xunit
Imports <xmlns="http:CustomersAndOrder">

Public Class ConverstXmlTests

    <Fact>
    Public Sub Button1_WritesTheConvertedFile()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        ' The input and output files are named relative to the current directory, so pointing it
        ' at a fresh temporary folder keeps each run apart from files left by earlier runs.
        Directory.SetCurrentDirectory(folder)
        Dim input = <Root>
                        <Customers>
                            <Customer CustomerID="GREAL">
                                <CompanyName>Great Lakes Food Market</CompanyName>
                                <FullAddress><City>Eugene</City></FullAddress>
                            </Customer>
                        </Customers>
                        <Orders>
                            <Order><ShipInfo><ShipRegion>OR</ShipRegion></ShipInfo></Order>
                            <Order><ShipInfo><ShipRegion>WA</ShipRegion></ShipInfo></Order>
                        </Orders>
                    </Root>
        input.Save("InputFileName.xml")

        Using form As New ConverstXml()
            form.Show()
            ' Clicking Button1 performs the conversion from InputFileName.xml to
            ' OutputFIleName.xml, and the result is read only after the Using block disposes the
            ' form.
            form.Button1.PerformClick()
        End Using

        Dim output As XElement = XDocument.Load("OutputFIleName.xml").Root
        Dim customer As XElement = output.<Customers>.<Customer>.Single()
        Assert.Equal("GREAL", customer.@CustomerID)
        ' City is expected directly under Customer and FullAddress is expected gone, so the
        ' conversion lifts the address children up one level.
        Assert.Equal("Eugene", customer.<City>.Value)
        Assert.Empty(customer.<FullAddress>)
        ' Of the two orders, only the WA one is expected in the output, so the OR order is left
        ' out.
        Assert.Equal({"WA"}, output.<Orders>.<Order>.Select(Function(order) order...<ShipRegion>.Value))
    End Sub

End Class
