''' <summary>
''' Drives Form1 through its menu items, buttons and person list, and checks the text it shows or
''' writes. Dialogs opened by a click are answered through Dialogs, which must consume every queued
''' reply before its Using block ends. Pedigree files are created in a per-instance temp folder,
''' either by a sample-data menu item's save dialog or by writing rows directly, then loaded with
''' btnSelect. Results are read back from txtResults after choosing a person, or from results.xls
''' after a batch run.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets its own empty random folder and
    ''' batch runs see only that test's files.
    ''' </summary>
    Private ReadOnly folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName

    ''' <summary>
    ''' Clicks a sample-data menu item and answers its save dialog with a path in the folder. The
    ''' file exists on return because Dialogs asserts the path was used.
    ''' </summary>
    Private Function Saved(ByVal sample As MenuItem, ByVal name As String) As String
        Dim file As String = IO.Path.Combine(folder, name & ".txt")
        Using New Dialogs(file)
            sample.PerformClick()
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Each row becomes one pedigree line; the tests read the columns as person, then father, then
    ''' mother.
    ''' </summary>
    Private Function Written(ByVal name As String, ParamArray rows() As String) As String
        Dim file As String = IO.Path.Combine(folder, name & ".txt")
        IO.File.WriteAllLines(file, rows)
        Return file
    End Function

    Private Sub Load(ByVal form As Form1, ByVal file As String, ParamArray answers() As String)
        ' The file dialog always comes first, so the path leads; any extra answers, such as "OK",
        ' go to later message boxes in order.
        Using New Dialogs({file}.Concat(answers).ToArray())
            form.btnSelect.PerformClick()
        End Using
    End Sub

    Private Function Choose(ByVal form As Form1, ByVal person As Integer) As String
        ' FindString matches a prefix, so the trailing space keeps person 1 from matching an entry
        ' such as "17 ...".
        form.cboperson.SelectedIndex = form.cboperson.FindString(person & " ")
        Return form.txtResults.Text
    End Function

    Private Function Batch(ByVal form As Form1, ByVal file As String) As String
        Using New Dialogs(file)
            form.btnBatch.PerformClick()
        End Using
        ' The batch output is read from results.xls in the folder, next to the chosen pedigree
        ' file.
        Return IO.File.ReadAllText(IO.Path.Combine(folder, "results.xls"))
    End Function

    <Fact> Sub StartOpensTheMainWindow()
        Dim groups As String = ""
        ' The program's Main runs its own message loop, so the form can only be inspected from an
        ' Idle handler. Closing it lets Invoke return.
        Dim look As EventHandler = Sub(sender, e)
                                       Dim form As Form1 = Application.OpenForms.OfType(Of Form1).First()
                                       groups = form.Menu.MenuItems(0).Text & ": " & String.Join(", ", form.Controls.Cast(Of Control).Select(Function(c) c.Text).Reverse())
                                       form.Close()
                                   End Sub
        AddHandler Application.Idle, look
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        RemoveHandler Application.Idle, look
        Assert.Equal("Help: Input file, Individual to test, Results", groups)
    End Sub

    <Fact> Sub HelpShowsAboutAndInstructions()
        Using form As New Form1
            form.Show()
            form.miAbout.PerformClick()
            Assert.StartsWith("This program calculates the probability (p)", form.txtResults.Text)
            form.miInstructions.PerformClick()
            Assert.StartsWith("To use the program you must first create a pedigree file", form.txtResults.Text)
        End Using
    End Sub

    <Fact> Sub SampleDataWritesPedigreesThatSelectLoads()
        Using form As New Form1
            form.Show()
            ' Each pair is a menu item and its pedigree size; the person list holds one more entry
            ' than that size.
            For Each sample In {(form.miSiblings, 5), (form.miFirstCousins, 9), (form.miDoubleSecondCousins, 19), (form.miComplex, 17)}
                Load(form, Saved(sample.Item1, sample.Item1.Text))
                Assert.True(form.cboperson.Enabled)
                Assert.Equal(sample.Item2 + 1, form.cboperson.Items.Count)
            Next
            Dim siblings As String = IO.Path.Combine(folder, "Siblings.txt")
            ' Saving over the existing Siblings file opens two further dialogs, answered "OK" then
            ' "Yes".
            Using New Dialogs(siblings, "OK", "Yes")
                form.miSiblings.PerformClick()
            End Using
            Load(form, siblings)
            Assert.Contains("F = 1/4, 0.25", Choose(form, 5))
        End Using
    End Sub

    <Fact> Sub ComplexPersonSeventeenGivesTheInstructionsExample()
        Using form As New Form1
            form.Show()
            Load(form, Saved(form.miComplex, "complex"))
            Dim results As String = Choose(form, 17)
            Assert.Contains("1:7:12:15:[17]:16:13(7):1, 1/128 (0.0078125)", results)
            Assert.Contains("Total p for 1 is 5/256 (0.01953125)", results)
            Assert.Contains("Total p for 4 is 3/256 (0.01171875)", results)
            Assert.EndsWith("p = 1/16, 0.0625" & vbCrLf & "F = 1/8, 0.125" & vbCrLf & "R = 1/4, 0.25", results)
            Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            Try
                ' Under German formatting the decimal part of p must use a comma. The Finally
                ' block restores the culture so later tests are unaffected.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                Assert.Contains("p = 1/32, 0,03125", Choose(form, 15))
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
        End Using
    End Sub

    <Fact> Sub SelectReportsPedigreeErrors()
        Using form As New Form1
            form.Show()
            Dim locked As String = Written("locked", "1 0 0")
            ' FileShare.None keeps the file locked, so the load fails with a message box that "OK"
            ' closes, and the list stays empty.
            Using New IO.FileStream(locked, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
                Load(form, locked, "OK")
            End Using
            Assert.Empty(form.cboperson.Items)
            ' Person 2 has only a father and person 3 has mother 9, so each row breaks a different
            ' parent rule.
            Load(form, Written("parents", "1 0 0", "2 1 0", "3 1 9"))
            Assert.Contains("Both of 2 parents must be either in the pedigree or set to '0' and '0'", form.txtResults.Text)
            Assert.Contains("The mother of 3 is not in the pedigree", form.txtResults.Text)
            Assert.False(form.cboperson.Enabled)
            Load(form, Written("twice", "1 0 0", "2 0 0", "1 0 0"), "OK")
            Assert.False(form.cboperson.Enabled)
            ' Persons 1 and 2 are each other's parent, which forms a cycle. Person 5's parents, 3
            ' and 4, share no ancestors.
            Load(form, Written("circular", "1 2 3", "2 1 3", "3 0 0", "4 0 0", "5 3 4"))
            Assert.StartsWith("their seems to be a circular path in the pedigree", Choose(form, 1))
            Assert.Equal("This person is not consanguinious within this pedigree", Choose(form, 5))
        End Using
    End Sub

    <Fact> Sub BatchWritesResultsForEveryPedigreeInTheFolder()
        Using form As New Form1
            form.Show()
            Dim complex As String = Saved(form.miComplex, "complex")
            Written("plain", "1 0 0", "2 0 0", "3 1 2")
            Written("bad", "1 0 0", "2 1 9")
            Dim results As String = Batch(form, complex)
            ' Splitting on the marker yields one more piece than it has occurrences, so this
            ' counts three pedigrees, including the rejected one.
            Assert.Equal(3, results.Split({"Pedigree size: "}, StringSplitOptions.None).Length - 1)
            Assert.Contains("Pedigree " & complex & vbTab & "Pedigree size: 17", results)
            Assert.Contains(vbLf & "17 (15/16)" & vbTab & "0.0625" & vbTab & "0.125" & vbTab & "0.25", results)
            Assert.Contains("File not analysed because of these problems found in this pedigree The mother of 2 is not in the pedigree.", results)
        End Using
    End Sub

    <Fact> Sub VerboseBatchWritesEachPersonWithTheirParents()
        Using form As New Form1
            form.Show()
            form.chkVerbose.Checked = True
            ' Exactly one verbose row must begin with the file name and person 17.
            Dim row As String = Batch(form, Saved(form.miComplex, "complex")).Split({vbCrLf}, StringSplitOptions.None).Single(Function(r) r.StartsWith("complex" & vbTab & "17" & vbTab))
            ' After p, F and R, the row gives person 17's parents, 15 and then 16.
            Assert.StartsWith("complex" & vbTab & "17" & vbTab & "0.0625" & vbTab & "0.125" & vbTab & "0.25" & vbTab & "15" & vbTab, row)
            Assert.Contains(vbTab & "16" & vbTab, row)
        End Using
    End Sub

End Class
