Imports AlveLia.CostCalculation
Imports Xunit

''' <summary>
''' The tests share the add-ins that AddInSupport caches, so they stay in one class and run one at
''' a time. They run from bin\Debug, where the setting AddInRoot reaches the pipeline in ..\Output.
''' </summary>
Public Class SystemAddInSampleTests

    Private Const CostOf100HoursAt50 As String = "Result: 5000" & vbCrLf & "Milliseconds: "
    Private ReadOnly addInRoot As String = Global.SystemAddInSample.My.MySettings.Default.AddInRoot

    <Fact>
    Public Sub Opening_ListsTheAddInsFoundByDescription()
        Using form As New Form1()
            form.Show()
            Dim box = form.calculationComboBox
            Assert.Equal({"Standard cost calculation"}, box.Items.Cast(Of Object).Select(AddressOf box.GetItemText))
        End Using
    End Sub

    <Fact>
    Public Sub RunSelected_ShowsTheCostFromTheSelectedAddInAndRunsNothingWithoutASelection()
        Using form As New Form1()
            form.Show()
            Assert.StartsWith(CostOf100HoursAt50, Click(form, form.runButton))

            form.resultsTextBox.Text = ""
            form.calculationComboBox.SelectedIndex = -1
            Assert.Equal("", Click(form, form.runButton))
        End Using
    End Sub

    <Fact>
    Public Sub RunConfigured_ShowsTheCostFromTheAddInThatTheSettingNames()
        Using form As New Form1()
            form.Show()
            Assert.StartsWith(CostOf100HoursAt50, Click(form, form.runConfiguredButton))
        End Using
    End Sub

    <Fact>
    Public Sub ShutDownAddIn_UnloadsTheAddInAndTheNextGetActivatesItAfresh()
        Dim addIn As ICostCalculation = AddInSupport(Of ICostCalculation).GetAddIn(addInRoot, "StandardCostCalculation")
        AddInSupport(Of ICostCalculation).ShutDownAddIn(addIn)
        Assert.ThrowsAny(Of Exception)(Sub() addIn.Calculate(1, 1))

        Dim again As ICostCalculation = AddInSupport(Of ICostCalculation).GetAddIn(addInRoot, "StandardCostCalculation")
        Assert.NotSame(addIn, again)
        Assert.Equal(6.0F, again.Calculate(2, 3))
    End Sub

    <Fact>
    Public Sub GetAddIn_MatchesTheNameIgnoringCaseAndGivesNothingForAnUnknownName()
        Assert.Equal(6.0F, AddInSupport(Of ICostCalculation).GetAddIn(addInRoot, "standardCOSTcalculation").Calculate(2, 3))
        Assert.Null(AddInSupport(Of ICostCalculation).GetAddIn(addInRoot, "NoSuchCalculation"))
    End Sub

    ''' <summary>
    ''' Clicks the button of the shown form with 3 iterations and returns what the results box shows.
    ''' </summary>
    Private Shared Function Click(ByVal form As Form1, ByVal button As Windows.Forms.Button) As String
        form.iterationsTextBox.Text = "3"
        button.PerformClick()
        Return form.resultsTextBox.Text
    End Function

End Class
