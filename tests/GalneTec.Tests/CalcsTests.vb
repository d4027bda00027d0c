''' <summary>
''' The calculated fields of the record forms, worked out by gApp.ValidateRow on a save, with the
''' form design, the table and a new row made as ctrlForm makes them.
''' </summary>
Public Class CalcsTests

    <Fact>
    Public Sub AddressBookSaveFillsNameAddressAgeNextBirthdayMonthAndNextAge()
        ' The date is ten days ahead so the contact's birthday is still to come this year; it is
        ' moved off 29 February because AddYears(-30) from a leap day can land on 28 February, and
        ' then the next birthday would no longer equal nextBd.
        Dim nextBd As Date = Date.Today.AddDays(10)
        If nextBd.Month = 2 AndAlso nextBd.Day = 29 Then nextBd = nextBd.AddDays(1)
        Dim company As String = "E=MC! Labs " & Guid.NewGuid().ToString("N")

        Dim r As DataRow = CalcsHelpers.Validate("Address_Book", Sub(row)
                                                                     row("Contact_Category") = "Friends"
                                                                     row("Company_Name") = company
                                                                     row("First_Name") = "Ann"
                                                                     row("Middle_Name") = ""
                                                                     row("Last_Name") = "Lee"
                                                                     row("Address") = "1 Main St"
                                                                     row("City_Name") = "Springfield"
                                                                     row("State_Name") = "IL"
                                                                     row("Zip_Code") = "62701"
                                                                     row("Country") = "USA"
                                                                     row("Contact_Birthday") = nextBd.AddYears(-30)
                                                                 End Sub)

        ' The name is built as "Last, First", and the empty middle name adds nothing, not even a
        ' space.
        Assert.Equal("Lee, Ann", r("Personal_Name"))
        ' The street comes first, then a new line, then "City, State Zip Country" with a comma
        ' after the city only.
        Assert.Equal("1 Main St" & vbNewLine & "Springfield, IL 62701 USA", r("Full_Address"))
        Assert.Equal(29, r("Contact_Age"))
        Assert.Equal(nextBd, CDate(r("Contact_Next_Birthday")))
        Assert.Equal(nextBd.ToString("yyyy-MM"), r("Next_Birthday_Month"))
        Assert.Equal(30, r("Calendar_Next_Age"))
        ' With a company name filled, RecordID takes it; in the next test, with no company, it
        ' takes Personal_Name instead.
        Assert.Equal(company, r("RecordID"))
    End Sub

    <Fact>
    Public Sub AddressBookNameTakesMiddleNameAndNoBirthdayLeavesTheCalendarMonthEmpty()
        ' Neither a company nor a birthday is given, so this row shows the fallbacks for both.
        Dim r As DataRow = CalcsHelpers.Validate("Address_Book", Sub(row)
                                                                     row("Contact_Category") = "Friends"
                                                                     row("First_Name") = "Ann"
                                                                     row("Middle_Name") = "Marie"
                                                                     row("Last_Name") = "Lee!"
                                                                 End Sub)

        ' The middle name follows the first name after a space, and the "!" in the last name is
        ' kept.
        Assert.Equal("Lee!, Ann Marie", r("Personal_Name"))
        Assert.Equal("Lee!, Ann Marie", r("RecordID"))
        ' With no birthday the age is 0, the next birthday is DBNull rather than a date, and the
        ' month is an empty string.
        Assert.Equal(0, r("Contact_Age"))
        Assert.Equal(DBNull.Value, r("Contact_Next_Birthday"))
        Assert.Equal("", r("Next_Birthday_Month"))
    End Sub

    <Fact>
    Public Sub DesktopLinkIsNamedWithTheMissingPrefixOnlyWhenItsPathIsMissing()
        ' The folder name holds a comma, "=" and "!" plus a GUID, so the link paths carry those
        ' characters and cannot clash between runs.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "calcs, a=b! " & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim existing As String = IO.Path.Combine(folder, "here.txt")
        IO.File.WriteAllText(existing, "x")

        Dim missing As DataRow = CalcsHelpers.Validate("Desktop_Links", Sub(row) CalcsHelpers.FillLink(row, IO.Path.Combine(folder, "gone.txt"), "gone.txt"))
        Dim found As DataRow = CalcsHelpers.Validate("Desktop_Links", Sub(row) CalcsHelpers.FillLink(row, existing, "here.txt"))
        IO.Directory.Delete(folder, True)

        ' For a missing path, RecordID is Link_Status, then the link name, then the link type in
        ' brackets. With the path present, Link_Status is empty and only the name and type remain.
        Assert.Equal("No", missing("Item_Status"))
        Assert.Equal("***MISSING > ", missing("Link_Status"))
        Assert.Equal("***MISSING > gone.txt (File)", missing("RecordID"))
        Assert.Equal("Yes", found("Item_Status"))
        Assert.Equal("", found("Link_Status"))
        Assert.Equal("here.txt (File)", found("RecordID"))
    End Sub

    <Fact>
    Public Sub TimekeeperTaskGetsQuarterYearAndYearMonthOfItsDate()
        Dim r As DataRow = CalcsHelpers.Validate("Timekeeper", Sub(row)
                                                                   row("Task_Category") = "Work"
                                                                   row("Task_Name") = "Calcs " & Guid.NewGuid().ToString("N")
                                                                   ' 3 August 2026 falls in July to September, so the
                                                                   ' quarter is "3". All three results are strings, not
                                                                   ' numbers.
                                                                   row("Task_Date") = New Date(2026, 8, 3)
                                                               End Sub)

        Assert.Equal("3", r("Task_Quarter"))
        Assert.Equal("2026", r("Task_Year"))
        Assert.Equal("2026-08", r("Task_Year_Month"))
    End Sub

    <Fact>
    Public Sub SalesOrderGetsTaxTotalFeeAndNetFromTheFeeFormula()
        Dim r As DataRow = CalcsHelpers.Validate("Sales_System", Sub(row)
                                                                     row("Product_Name") = "Calcs Product"
                                                                     row("First_Name") = "Ann"
                                                                     row("Last_Name") = "Lee"
                                                                     row("Product_Qty") = 2D
                                                                     row("Product_Price") = 1249.99D
                                                                     row("Sales_Tax_Rate") = 0.0725D
                                                                     ' The fee formula names the row's own Total_Order
                                                                     ' field in brackets, so the fee can only be worked
                                                                     ' out after the total.
                                                                     row("Fee_Formula") = "(([Total_Order] * 0.0349) + 0.49)"
                                                                 End Sub)

        ' As the form shows them (n2): 2 x 1,249.99 = 2,499.98; tax 181.25; total 2,681.23;
        ' fee 2,681.23 x 3.49% + 0.49 = 94.06; net 2,681.23 - 94.06 - 181.25 = 2,405.92.
        Assert.Equal(181.25D, Math.Round(CDec(r("Sales_Tax")), 2))
        ' The asserts round to two places because the raw values have more digits. For example,
        ' the tax is 2,499.98 x 0.0725 = 181.24855, and the total is 2,681.22855.
        Assert.Equal(2681.23D, Math.Round(CDec(r("Total_Order")), 2))
        Assert.Equal(94.06D, Math.Round(CDec(r("Merchant_Fee")), 2))
        Assert.Equal(2405.92D, Math.Round(CDec(r("Net_Order")), 2))
    End Sub

End Class

Friend Module CalcsHelpers

    ''' <summary>
    ''' Reads the table's form design as ctrlForm does, makes a new row of the table as ctrlForm
    ''' does when it has no data, fills it and runs gApp.ValidateRow on it as a save does.
    ''' </summary>
    Friend Function Validate(tableName As String, fill As Action(Of DataRow)) As DataRow
        ' Everything runs inside UI.Run, and the filled row is what UI.Run returns.
        Return UI.Run(Function()
                          Dim cFlds As New ctrlFlds With {._tblName = tableName}
                          ' The assert stops the test here if the design cannot be read, before a
                          ' table is built from empty field arrays.
                          Assert.True(gApp.ReadFormDesign(cFlds))
                          ' The columns come from the design's field names and types, so any
                          ' column name that fill uses must be in the design, or the DataRow
                          ' indexer throws.
                          Dim tbl As DataTable = gData.CreateEmptyTable(cFlds._fldNames, cFlds._fldTypes, tableName, False)
                          ' The new row is never added to the table, so ValidateRow works on a
                          ' detached row and nothing is stored.
                          Dim row As DataRow = tbl.NewRow
                          fill(row)
                          Assert.True(gApp.ValidateRow(row, tableName, cFlds._fldNames, cFlds._fldLabels, cFlds._fldTypes, cFlds._fldFormats, cFlds._fldCalcs, cFlds._fldRequired, False))
                          ' cFlds is disposed once validation ends; the returned row and its table
                          ' are still usable.
                          cFlds.Dispose()
                          Return row
                      End Function)
    End Function

    ''' <summary>
    ''' Link_Type "File" is the text that shows in brackets at the end of the RecordID.
    ''' </summary>
    Friend Sub FillLink(row As DataRow, linkPath As String, linkName As String)
        row("Link_Type") = "File"
        row("Link_Category") = "Work Files"
        row("Link_Name") = linkName
        row("Link_Path") = linkPath
    End Sub

End Module
