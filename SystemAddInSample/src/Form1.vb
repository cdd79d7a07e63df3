' Lists the available cost calculations in a combo box, then runs one through
' CostCalculation.GetCost and times it. Both buttons call Run, and the only difference is the
' add-in name each one passes.
Imports System.AddIn
Imports System.AddIn.Hosting
Imports System.AddIn.Pipeline

Public Class Form1
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        calculationComboBox.DisplayMember = "Description"
        ' Each item in the list is displayed by its Description property.
        calculationComboBox.DataSource = CostCalculation.GetAvailableCalculations

    End Sub

    Private Sub runButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles runButton.Click

        Dim token As AddInToken
        ' TryCast gives Nothing when no item is selected or the item isn't an AddInToken, and in
        ' that case nothing runs.
        token = TryCast(calculationComboBox.SelectedItem, AddInToken)

        If token IsNot Nothing Then
            Run(token.Name)
        End If

    End Sub

    Private Sub runConfiguredButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles runConfiguredButton.Click

        ' Passes no name, so CostCalculation.GetCost decides which calculation to use.
        Run(Nothing)

    End Sub

    Private Sub Run(ByVal addInName As String)

        Dim hours As Integer
        Dim rate As Single
        Dim iterations As Integer
        Dim cost As Single
        Dim repeatedCost As Single

        ' CInt and CSng throw if a box holds non-numeric text.
        hours = CInt(hoursTextBox.Text)
        rate = CSng(rateTextBox.Text)
        iterations = CInt(iterationsTextBox.Text)

        Dim timer As New Stopwatch()
        timer.Start()
        cost = CostCalculation.GetCost(hours, rate, addInName)
        ' With the first call, GetCost runs iterations times, so 5 gives 1 + 4. At 1 or below it
        ' runs once.
        For index As Integer = 2 To iterations
            repeatedCost += CostCalculation.GetCost(hours, rate, addInName)
        Next
        timer.Stop()

        ' The elapsed time covers every call, but only the first call's cost is shown.
        resultsTextBox.Text = "Result: " & cost.ToString & vbCrLf & _
            "Milliseconds: " & CStr(timer.ElapsedMilliseconds)

    End Sub
End Class
