''' <summary>
''' Checks the data classes on their own, without forms: a test definition and a Settings object
''' each go through their XML serializer into a string and back, and mcCalc is tried on a formula
''' with numbers only and on one still holding x.
''' </summary>
Public Class DataClassTests
    <Fact>
    Public Sub ADefinitionSurvivesTheSerializerTheFormUses()
        Dim writer As New StringWriter
        DefinitionSerializer().Serialize(writer, TestDefinition())
        Dim copy = CType(DefinitionSerializer().Deserialize(New StringReader(writer.ToString())), EcuDefinations)
        Dim boost As Tables = copy.tableAt(BoostTable)
        Assert.Equal({"Boost", "FFFF8060", "x*2", "x/2", "2", "2"}, {boost.name, boost.address0 & boost.address1 & boost.address2 & boost.address3, boost.scalingToDisplay, boost.scalingToRom, boost.xElementAt(1), boost.yElementAt(1)})
        Assert.True(boost.isaFlipper And Not boost.isUint8)
        Dim rpm As Requests = copy.requestAt(1)
        Assert.Equal({"rpm", "01", "rpm", "x*10"}, {rpm.requestDisc, rpm.requestID, rpm.unit, rpm.evalFunction})
        Assert.True(rpm.isGraphed And rpm.isLoggedToDisk And rpm.isLoggedToScreen)
        Assert.Equal(3, copy.maxRequestsID())
    End Sub

    <Fact>
    Public Sub SettingsKeepAChangedKnockColourThroughSettingsXml()
        Dim s As New Settings
        Assert.Equal(Color.FromArgb(0, 255, 0), s.knockColourAt(0))
        Assert.Equal(Color.FromArgb(255, 0, 0), s.knockColourAt(s.knockColourCount - 1))
        s.knockColours.assignColour(2, 1, 2, 3)
        Dim writer As New StringWriter
        SettingsSerializer().Serialize(writer, s)
        Dim copy = CType(SettingsSerializer().Deserialize(New StringReader(writer.ToString())), Settings)
        Assert.Equal(Color.FromArgb(1, 2, 3), copy.knockColourAt(2))
        Assert.Equal(s.knockColourCount, copy.knockColourCount)
    End Sub

    <Fact>
    Public Sub McCalcEvaluatesFormulasAndThrowsOnTextItCannotRead()
        Dim calc As New mcCalc
        ' -(50*31.25)/250 is -1562.5/250 = -6.25, which exercises the leading minus, parentheses
        ' and decimals together; "x*2" throws because x is only readable once replaced by a
        ' number.
        Assert.Equal(-6.25, calc.evaluate("-(50*31.25)/250"))
        Assert.ThrowsAny(Of Exception)(Function() calc.evaluate("x*2"))
    End Sub
End Class
