''' <summary>
''' Loads a pedigree text file into the cP collection, checks its parent links and, for a chosen
''' person, traces every ancestral line with LookBack into cH as colon-joined strings that end in
''' the bracketed person. Each Person then takes the strings that start with its own key. Pairs of
''' its paths are joined by Invert into loops through the chosen person, and each loop with c colons
''' adds 0.25·0.5^(c−2) to p, with F = 2p and R = 4p. Calculate shows this for one person, while
''' btnBatch_Click runs QuiteCalculate over every .txt file in a folder and writes a tab-separated
''' results file. cP, cH and circular are shared, so cH must be reset before LookBack and read back
''' only after it finishes.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' cP holds every Person of the loaded pedigree keyed by its index as text; cH is rebuilt on
    ''' each calculation and holds the strings LookBack produces, each shaped
    ''' 'ancestor:...:parent:[person]'.
    ''' </summary>
    Dim cP As New Collection, cH As Collection
    ''' <summary>
    ''' Collects circular-path messages from LookBack; both calculations clear it before tracing and
    ''' stop when it is non-empty.
    ''' </summary>
    Dim circular As String

    ''' <summary>
    ''' Loads a user-chosen pedigree into cP and fills the person list, then checks parent links;
    ''' the list is enabled only when people were read and no link problem was found.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        Dim fine As String

        ' FileString returns the literal 'Cancel' rather than an empty string when the dialog is
        ' dismissed or fails.
        fine = FileString(FileJob.Open, "Select the ped file", "*.txt|*.txt")

        If fine <> "" Then

            If fine = "Cancel" Then Exit Sub

            ' keytest holds every index seen so far as ':1:2:3:'; searching for the key wrapped in
            ' colons keeps 1 from matching inside 12 or 21.
            Dim keytest As String = ":"
            Dim sr As IO.StreamReader
            Try

                sr = New IO.StreamReader(fine)
                ' The list stays disabled while loading; setting SelectedIndex to the placeholder
                ' raises SelectedIndexChanged, and Calculate ignores index 0.
                cboperson.Enabled = False
                cP = New Collection
                cboperson.Items.Clear()
                cboperson.Items.Add("Select a person")
                cboperson.SelectedIndex = 0
                Dim row As String
                Dim Node As Person
                Do While sr.Peek > 0
                    row = sr.ReadLine()
                    Node = New Person(row)
                    ' Rows whose parsed Index is not positive are skipped rather than reported.
                    If Node.Index > 0 Then
                        If keytest.IndexOf(":" & Node.Index.ToString & ":") = -1 Then
                            keytest &= Node.Index.ToString & ":"
                            ' The string key lets Calculate and LookBack fetch a person with
                            ' cP(index).
                            cP.Add(Node, Node.Index.ToString)
                            ' The list text starts with the index followed by a space, and
                            ' Calculate reads the key back from that prefix.
                            cboperson.Items.Add(Node.Index.ToString & " (F = " & Node.Dad.ToString & ", M = " & Node.Mum.ToString & ")")
                        Else
                            MsgBox("This person seems to be included twice:" & System.Environment.NewLine & row, MsgBoxStyle.Information, "Duplicate entry error")
                            ' A duplicate discards the whole pedigree; Exit Sub still runs the
                            ' Finally block, and the list keeps its items but stays disabled.
                            cP = New Collection
                            Exit Sub
                        End If
                    End If
                Loop

            Catch ex As IO.IOException

                MsgBox("Could not open file, is it open in another program?", MsgBoxStyle.Information, "Error")

            Catch ex As Exception

                MsgBox("Could not import data from file.", MsgBoxStyle.Information, "Error")

            Finally

                ' sr is Nothing when the StreamReader constructor threw, so any error from Close
                ' is swallowed.
                Try
                    sr.Close()
                Catch ex As Exception
                End Try

            End Try

            ' The link checks below may disable the list again.
            If cP.Count > 0 Then cboperson.Enabled = True

            ' fine is reused to gather link errors; an empty result means every link checked out.
            fine = ""

            For Each Node As Person In cP

                ' A person needs both parents set or both zero, because LookBack stops at anyone
                ' with a zero parent and a single known parent would be ignored.
                If Node.Mum <> 0 And Node.Dad = 0 Then

                    fine &= "Both of " & Node.Index.ToString & " parents must be either in the pedigree or set to '0' and '0'" & System.Environment.NewLine

                ElseIf Node.Mum = 0 And Node.Dad <> 0 Then

                    fine &= "Both of " & Node.Index.ToString & " parents must be either in the pedigree or set to '0' and '0'" & System.Environment.NewLine

                ElseIf Node.Mum <> 0 And Node.Dad <> 0 Then

                    ' Parents are looked up in keytest after the whole file is read, so a parent
                    ' listed later in the file still counts.
                    If keytest.IndexOf(":" & Node.Dad.ToString & ":") = -1 Then

                        fine &= "The father of " & Node.Index.ToString & " is not in the pedigree" & System.Environment.NewLine

                    End If

                    If keytest.IndexOf(":" & Node.Mum.ToString & ":") = -1 Then

                        fine &= "The mother of " & Node.Index.ToString & " is not in the pedigree" & System.Environment.NewLine

                    End If

                End If

            Next

            If fine <> "" Then cboperson.Enabled = False

            txtResults.Text = fine

        End If

    End Sub

    ''' <summary>
    ''' Has no Handles clause; the list's SelectedIndexChanged handler runs the same calculation.
    ''' </summary>
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Calculate()

    End Sub

    Private Sub cboPerson_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboperson.SelectedIndexChanged

        Calculate()

    End Sub

    ''' <summary>
    ''' Traces every ancestral path of the selected person, joins pairs of paths that meet at a
    ''' common ancestor, and writes each loop's probability, the per-ancestor totals and the overall
    ''' p, F and R to txtResults.
    ''' </summary>
    Private Sub Calculate()

        ' Index 0 is the 'Select a person' placeholder, which is selected after each load.
        If cboperson.SelectedIndex = 0 Then Exit Sub

        ' cH is rebuilt for each person because LookBack only appends to it.
        cH = New Collection
        ' Path rows are long, so wrapping is turned off; the help menu items turn it back on.
        txtResults.WordWrap = False

        ' For list text '17 (F = 15, M = 16)' the key is '17'.
        Dim ikey As String = cboperson.Text.Substring(0, cboperson.Text.IndexOf(" "))
        Dim A As Person
        A = cP.Item(ikey)

        circular = ""
        ' AllPeople True records a string at every ancestor, not only founders, so non-founder
        ' common ancestors are listed too; the history starts as the bracketed person with
        ' historylength 1 and a limit of twice the pedigree size.
        If A.Dad <> 0 Then LookBack(A.Dad.ToString, "[" & A.Index.ToString & "]", 1, cP.Count, True)
        If A.Mum <> 0 Then LookBack(A.Mum.ToString, "[" & A.Index.ToString & "]", 1, cP.Count, True)

        ' A circular pedigree yields meaningless paths, so only the message is shown.
        If circular <> "" Then
            txtResults.Text = circular
            Exit Sub
        End If

        ' Each person receives the cH strings that begin with its key and a colon, so person 1
        ' gets '1:3:[5]' and '1:4:[5]' but not '12:...'; Clear first drops paths left from an
        ' earlier selection.
        For Each A In cP
            A.Clear()
            ikey = A.Index.ToString & ":"
            For Each item As String In cH
                If item.IndexOf(ikey) = 0 Then A.AddPath(item)
            Next

        Next

        Dim com As String = ""
        ' ikey was overwritten in the loop above, so the selected key is read again.
        Dim path As String = cboperson.Text.Substring(0, cboperson.Text.IndexOf(" "))
        Dim PTotal, fsum As Double
        txtResults.Text = ""

        For Each A In cP
            ' Only a person reached by two or more paths can be a common ancestor.
            If A.PathCount > 1 Then

                Dim Partresult As String = A.AllPaths(path)

                If Partresult <> "" Then

                    ' AllPaths returns its paths joined by '#'; each element must end with the
                    ' bracketed selected person, because Invert drops the text after the last
                    ' colon.
                    Dim results() As String = Partresult.Split("#")

                    If results.GetUpperBound(0) > 0 Then

                        ' Every unordered pair with i < j is tried once.
                        For i As Integer = 0 To results.GetUpperBound(0) - 1

                            For j As Integer = i + 1 To results.GetUpperBound(0)

                                ' Invert reverses path j and appends it, so '1:3:[5]' with
                                ' '1:4:[5]' becomes '1:3:[5]:4:1', a loop from the ancestor down
                                ' to the person and back up.
                                Dim compared As String = Invert(results(j), results(i))
                                ' An empty result means Invert rejected the pair; accepted loops
                                ' are kept, each prefixed with '#'.
                                If compared <> "" Then com &= "#" & results(i) & compared

                            Next

                        Next

                    End If

                End If

            End If
        Next

        ' Maximum number of decimal digits DecimalToFraction reads; it clamps larger values to 18
        ' itself.
        Const FractionsDepth As Integer = 18
        Dim Partlabel As String = ""

        If com <> "" Then

            ' The leading '#' is dropped before splitting; rows of one ancestor are adjacent
            ' because each person's pairs are appended together.
            Dim FinalResults() As String = com.Substring(1).Split("#")
            ' startPoint is the ancestor key of the current group, the text before the first
            ' colon.
            Dim startPoint As String = FinalResults(0).Substring(0, FinalResults(0).IndexOf(":"))
            Dim p As Double

            For i As Integer = 0 To FinalResults.GetUpperBound(0)

                ' The colon count c is the length lost when colons are removed, and p =
                ' 0.25·0.5^(c−2); '1:3:[5]:4:1' has c = 4 and p = 1/16, while in
                ' '1:7:12:15:[17]:16:13(7):1' the shared person 7 is bracketed without a colon, so
                ' c = 7 and p = 1/128.
                p = 0.5 ^ (FinalResults(i).Length - FinalResults(i).Replace(":", "").Length - 2) * 0.25
                A = cP(FinalResults(i).Substring(0, FinalResults(i).IndexOf(":")))
                ' Only loops whose ancestor has no father in the pedigree count toward the overall
                ' p.
                If A.Dad = 0 Then fsum += p

                ' Same ancestor as the previous row, so its total keeps growing.
                If startPoint = FinalResults(i).Substring(0, FinalResults(i).IndexOf(":")) Then
                    PTotal += p
                Else
                    ' A new ancestor begins: the finished group's total is written first, with
                    ' Partlabel as last set.
                    txtResults.Text &= vbTab & "Total p for " & startPoint & " is " & DecimalToFraction(PTotal, FractionsDepth) & " (" & PTotal.ToString() & ")" & Partlabel & vbCrLf & vbCrLf
                    PTotal = p
                    startPoint = FinalResults(i).Substring(0, FinalResults(i).IndexOf(":"))
                    ' The label set here is printed with the total of the group now starting.
                    If A.Dad = 0 Then
                        Partlabel = ""
                    Else
                        Partlabel = vbCrLf & vbTab & "(This person is not a founder and so not included in the final 'P', 'F' or 'R' scores)"
                    End If
                End If
                txtResults.Text &= FinalResults(i) & ", " & DecimalToFraction(p, FractionsDepth) & " (" & p.ToString() & ")" & vbCrLf
            Next

            ' The last group is never followed by a change of ancestor, so its total is written
            ' here.
            txtResults.Text &= vbTab & "Total p for " & startPoint & " is " & DecimalToFraction(PTotal, FractionsDepth) & " (" & PTotal.ToString() & ")" & Partlabel & vbCrLf & vbCrLf

            txtResults.Text &= "p = " & DecimalToFraction(fsum, FractionsDepth) & ", " & fsum.ToString & vbCrLf
            ' F is twice p and R twice F; for the child of full siblings two loops of 1/16 give p
            ' = 1/8, F = 1/4 and R = 1/2.
            fsum = fsum * 2
            txtResults.Text &= "F = " & DecimalToFraction(fsum, FractionsDepth) & ", " & fsum.ToString & vbCrLf

            fsum = fsum * 2
            txtResults.Text &= "R = " & DecimalToFraction(fsum, FractionsDepth) & ", " & fsum.ToString()


        Else

            ' No pair of paths formed a loop.
            txtResults.Text = "This person is not consanguinious within this pedigree"

        End If

    End Sub

    ''' <summary>
    ''' Writes a decimal as a reduced fraction from its invariant-culture text, reading at most
    ''' precision decimal digits; for 0.0625 the digits '0625' give 625/10000, the gcd loop finds
    ''' 625, and the result is '1/16'.
    ''' </summary>
    Private Function DecimalToFraction(ByVal dec As Double, ByVal precision As Integer) As String

        Try
            ' Invariant culture fixes '.' as the separator; text with no decimal point, such as
            ' '1', has no second part, so the indexing below throws and the catch message is
            ' returned.
            Dim parts() As String = dec.ToString(Globalization.CultureInfo.InvariantCulture).Split(".")

            If precision = 0 OrElse precision > 18 Then precision = 18

            ' Padding then cutting keeps at most precision digits, and Trim removes the padding
            ' spaces again.
            parts(1) = parts(1).PadRight(precision).Substring(0, precision).Trim
            Dim pow As Long, n As Long
            ' A zero fraction part returns just the whole number.
            If CLng(parts(1)) = 0 Then Return parts(0)

            pow = CLng(10 ^ (parts(1).Length))
            n = CLng(parts(1))
            Dim numerator, denominator, temp As Long

            numerator = n
            denominator = pow

            ' Euclid's algorithm: when denominator reaches 0, numerator holds the gcd of n and
            ' pow.
            While (denominator <> 0)
                temp = denominator
                denominator = numerator Mod denominator
                numerator = temp
            End While

            ' A zero or empty whole part gives 'n/d'; otherwise the whole number is written before
            ' it.
            If parts(0) = "" OrElse parts(0) = "0" Then
                Return CLng(n / numerator).ToString & "/" & CInt(pow / numerator).ToString
            Else
                Return parts(0) & " " & CLng(n / numerator).ToString & "/" & CLng(pow / numerator).ToString
            End If

        Catch ex As Exception

            ' Any failure, such as digits CLng cannot read, returns this message instead of a
            ' fraction.
            Return "could not find the fraction"

        End Try

    End Function

    ''' <summary>
    ''' Climbs from sKey, adding 'key:' plus History to cH, mother's line before father's; a person
    ''' with a zero parent ends a path, and with AllPeople True every person passed is recorded too.
    ''' From '[5]' with parent 3 of parents 1 and 2 it adds '3:[5]', '2:3:[5]' and '1:3:[5]'.
    ''' </summary>
    Private Sub LookBack(ByVal sKey As String, ByVal History As String, ByVal historylength As Integer, ByVal MaxLength As Integer, ByVal AllPeople As Boolean)

        ' Relies on the load-time checks that each non-zero parent key is in cP.
        Dim item As Person = cP(sKey)
        ' historylength counts generations climbed, starting at 1 in the callers.
        historylength += 1

        ' A line through distinct people cannot exceed the pedigree size, so reaching twice that
        ' means a loop; the string is still recorded and this branch stops climbing.
        If historylength >= MaxLength * 2 Then

            cH.Add(sKey & ":" & History)
            circular &= "their seems to be a circular path in the pedigree: " & sKey & ":" & History

        ElseIf item.Dad = 0 Or item.Mum = 0 Then

            cH.Add(sKey & ":" & History)

        Else

            ' The batch calculation passes False so that only paths from founders are recorded.
            If AllPeople Then cH.Add(sKey & ":" & History)
            ' The current person's key is pushed onto the front of History before climbing.
            LookBack(item.Mum.ToString, item.Index.ToString & ":" & History, historylength, MaxLength, AllPeople)
            LookBack(item.Dad.ToString, item.Index.ToString & ":" & History, historylength, MaxLength, AllPeople)

        End If

    End Sub

    ''' <summary>
    ''' Reverses path old, minus its last segment, into text appended after start so the two form
    ''' one loop through the common ancestor; a person of old also found between colons in start is
    ''' wrapped in brackets with no colon, and '' is returned when an unshared person follows a
    ''' shared one before the last element.
    ''' </summary>
    Private Function Invert(ByVal old As String, ByVal start As String) As String

        ' Drops the bracketed selected person, so '1:4:[5]' becomes '1:4'.
        Dim ProcessStart As String = old.Substring(0, old.LastIndexOf(":"))

        Dim NameParts() As String = ProcessStart.Split(":")
        ' After reversing, the parent of the selected person comes first and the common ancestor
        ' last.
        Array.Reverse(NameParts)
        Dim change As Boolean

        For i As Integer = 0 To NameParts.GetUpperBound(0)
            ' The search needs colons on both sides, so the ancestor at the start of start and the
            ' bracketed person never match.
            If start.IndexOf(":" & NameParts(i) & ":") <> -1 Then
                NameParts(i) = "(" & NameParts(i) & ")"
                change = True
            ElseIf i = NameParts.GetUpperBound(0) Then
                NameParts(i) = ":" & NameParts(i)
            Else
                NameParts(i) = ":" & NameParts(i)
                If change = True Then
                    'we have gone passed the best common ancestor 
                    'to arrive to the required person, check 
                    'not needed no correcting link found.
                    Return ""
                End If
            End If
        Next

        ' With start '1:7:12:15:[17]' and old '1:7:13:16:[17]' the parts become ':16', ':13',
        ' '(7)', ':1', giving ':16:13(7):1'.
        Return String.Concat(NameParts)

    End Function

    ''' <summary>
    ''' Wrapping is turned back on for the prose, since Calculate turns it off.
    ''' </summary>
    Private Sub miAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAbout.Click

        txtResults.WordWrap = True
        txtResults.Text = "This program calculates the probability (p) that the selected child is autozygous for an allele inherited from an individual in the pedigree who is a common ancestor of both of the child's parents." & System.Environment.NewLine & System.Environment.NewLine & "The program also calculates the F (coefficient of inbreeding) and R (coefficient of relationship) for the child. " & System.Environment.NewLine & System.Environment.NewLine & "It must be noted that the program assumes that the founder individuals in the pedigree are not themselves inbred. This assumption is in reality most likely false for pedigrees from isolated (physically or socially) populations or cultures that have practiced customary consanguineous marriages over many generations. The calculated values should therefore be regarded as lower limits for the true values of F and R." & System.Environment.NewLine & System.Environment.NewLine & "The methods used to calculate p, F and R are implementations of those described by Young (Introduction to Risk Calculation in Genetic Counseling, 3rd Ed., Oct. 2006, ISBN 978-0195305272)."

    End Sub

    ''' <summary>
    ''' Explains the file format and how to read the results, with wrapping on for the long
    ''' paragraphs.
    ''' </summary>
    Private Sub miInstructions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miInstructions.Click

        txtResults.WordWrap = True
        txtResults.Text = "To use the program you must first create a pedigree file as described below:" & System.Environment.NewLine & System.Environment.NewLine & "Pedigree file structure" & System.Environment.NewLine & System.Environment.NewLine & "The pedigree file is a simple text file, where each line represents a single individual and identifies his or her parents. This is done by first entering the person's ID number, then the father's ID and finally the mother's ID, with each ID number separated by a space. A person must have either both parents in the pedigree or neither parent in the pedigree (i.e. that person is a founder). If neither parent is in the pedigree, both parent ids are set to 0." & System.Environment.NewLine & System.Environment.NewLine & "For example, a pedigree with two parents and a child is written as:" & System.Environment.NewLine & System.Environment.NewLine & "1 0 0" & vbTab & "(first founder parent)" & System.Environment.NewLine & "2 0 0" & vbTab & "(second founder parent)" & System.Environment.NewLine & "3 1 2" & vbTab & "(first child of parents 1 and 2) " & System.Environment.NewLine & System.Environment.NewLine & "If the child in the pedigree (individual 3) had a child the pedigree becomes:" & System.Environment.NewLine & System.Environment.NewLine & "1 0 0" & System.Environment.NewLine & "2 0 0" & System.Environment.NewLine & "3 1 2" & System.Environment.NewLine & "4 0 0" & vbTab & "(partner of person 3)" & System.Environment.NewLine & "5 3 4" & vbTab & "(child of person 3 and person 4)" & System.Environment.NewLine & System.Environment.NewLine & "Sample files can be created using the 'Help' > 'Sample data' menu." & System.Environment.NewLine & System.Environment.NewLine & "When you have created the file, save it as a text file with the .txt file extension and then load it using the ‘Select’ button. The program will check the file structure and highlight any errors. Next, select the individual you want to analyse using the drop-down list. Selecting an individual automatically calculates the p, F and R values for that person, which are displayed in the text box. If the person is not consanguineous within the pedigree, or the pedigree file contains a circular reference (e.g. a person is erroneously set as their own grandparent), this will be stated in the results text box. If the pedigree file is valid and the person is consanguineous, the results are displayed as below:" & System.Environment.NewLine & System.Environment.NewLine & "1:7:12:15:[17]:16:14:9:1, 1/256 (0.00390625)" & System.Environment.NewLine & "1:7:12:15:[17]:16:13(7):1, 1/128 (0.0078125)" & System.Environment.NewLine & "1:6:11:15:[17]:16:14:9:1, 1/256 (0.00390625)" & System.Environment.NewLine & "1:6:11:15:[17]:16:13:7:1, 1/256 (0.00390625)" & System.Environment.NewLine & vbTab & "Total p for 1 is  ~5/256 (0.01953125)" & System.Environment.NewLine & System.Environment.NewLine & "2:7:12:15:[17]:16:14:9:2, 1/256 (0.00390625)" & System.Environment.NewLine & "2:7:12:15:[17]:16:13(7):2, 1/128 (0.0078125)" & System.Environment.NewLine & "2:6:11:15:[17]:16:14:9:2, 1/256 (0.00390625)" & System.Environment.NewLine & "2:6:11:15:[17]:16:13:7:2, 1/256 (0.00390625)" & System.Environment.NewLine & vbTab & "Total p for 2 is  ~5/256 (0.01953125)" & System.Environment.NewLine & System.Environment.NewLine & "3:8:12:15:[17]:16:14:10:3, 1/256 (0.00390625)" & System.Environment.NewLine & "3:8:12:15:[17]:16:13(8):3, 1/128 (0.0078125)" & System.Environment.NewLine & vbTab & "Total p for 3 is  ~3/256 (0.01171875)" & System.Environment.NewLine & System.Environment.NewLine & "4:8:12:15:[17]:16:14:10:4, 1/256 (0.00390625)" & System.Environment.NewLine & "4:8:12:15:[17]:16:13(8):4, 1/128 (0.0078125)" & System.Environment.NewLine & vbTab & "Total p for 4 is ~ 3/256 (0.01171875)" & System.Environment.NewLine & System.Environment.NewLine & "p = 1/16, 0.0625" & System.Environment.NewLine & "F = 1/8, 0.125" & System.Environment.NewLine & "R = 1/4, 0.25" & System.Environment.NewLine & System.Environment.NewLine & "Results for the ‘complex’ sample data file." & System.Environment.NewLine & System.Environment.NewLine & "The first nineteen lines contain the possible paths that an allele can take through the pedigree from a common ancestor to the selected individual. In this case the selected individual's ID is 17 and is identified by the square brackets. The first and last IDs belong to the common ancestor; in this case there are four (individuals 1, 2, 3 and 4). The IDs between the common ancestor and the selected person show the path by which the allele travelled through the pedigree. Occasionally, an ID will be enclosed in brackets; this indicates where the path initially shared a common route with the other path, but then diverged. For example, in the second line of the example above, the allele was transmitted via person 7 in both routes. The two values at the end of each line show the fractional and decimal probability that an allele is transmitted by that pair of paths. The different allele paths for each ancestor are grouped together, followed by the total p value for that ancestor (e.g. the first four lines relate to ancestor '1' and give a total p value of 5/256 (0.00390625). In some cases this value follows a ~ symbol, this means that there may be a small rounding up error creating the fraction from the decimal value (which the program uses). This error will be small and not affect real world data interpretation. However for any other calculations you do, always use the decimal value, which should be correct to more than 10 significant figures." & System.Environment.NewLine & System.Environment.NewLine & "Finally, the overall p, F and R values for the chosen individual are shown, again as a fraction and decimal." & System.Environment.NewLine & System.Environment.NewLine & "See the comments in the 'Help' > 'About' message about the validity of these values."

    End Sub

    ''' <summary>
    ''' Every sample row is "index father mother". Person 5 is the child of full siblings 3 and 4.
    ''' </summary>
    Private Sub miSiblings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSiblings.Click

        Dim fine As String
        ' FileJob.SaveAs asks before overwriting an existing file and returns 'Cancel' when the
        ' user backs out.
        fine = FileString(FileJob.SaveAs, "Select the ped file", "*.txt|*.txt")

        If fine <> "" Then

            If fine = "Cancel" Then Exit Sub
            Dim sw As IO.StreamWriter
            Try

                ' False overwrites any existing content rather than appending.
                sw = New IO.StreamWriter(fine, False)
                sw.WriteLine("1 0 0")
                sw.WriteLine("2 0 0")
                sw.WriteLine("3 1 2")
                sw.WriteLine("4 1 2")
                sw.WriteLine("5 3 4")

            Catch ex As IO.IOException

                MsgBox("Could not write to the file, is it open in another program", MsgBoxStyle.Information, "Error")

            Catch ex As Exception

                MsgBox("Could not write to the file", MsgBoxStyle.Information, "Error")

            Finally

                ' sw stays Nothing if the constructor threw, so any error from Close is swallowed;
                ' Close also flushes the written rows.
                Try
                    sw.Close()
                Catch ex As Exception
                End Try
            End Try

            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Writes a sample where 9 is the child of first cousins 7 and 8, whose parents 3 and 5 are
    ''' children of 1 and 2; each founder gives a loop such as '1:3:7:[9]:8:5:1' of 1/64, so p =
    ''' 1/32 and F = 1/16.
    ''' </summary>
    Private Sub miFirstCousins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFirstCousins.Click


        Dim fine As String
        fine = FileString(FileJob.SaveAs, "Select the ped file", "*.txt|*.txt")

        If fine <> "" Then

            If fine = "Cancel" Then Exit Sub
            Dim sw As IO.StreamWriter
            Try


                sw = New IO.StreamWriter(fine, False)
                sw.WriteLine("1 0 0")
                sw.WriteLine("2 0 0")
                sw.WriteLine("3 1 2")
                sw.WriteLine("4 0 0")
                sw.WriteLine("5 1 2")
                sw.WriteLine("6 0 0")
                sw.WriteLine("7 3 4")
                sw.WriteLine("8 5 6")
                sw.WriteLine("9 7 8")

            Catch ex As IO.IOException

                MsgBox("Could not write to the file, is it open in another program", MsgBoxStyle.Information, "Error")

            Catch ex As Exception

                MsgBox("Could not write to the file", MsgBoxStyle.Information, "Error")

            Finally

                Try

                    sw.Close()

                Catch ex As Exception

                End Try

            End Try

            Exit Sub

        End If
    End Sub

    ''' <summary>
    ''' Writes a sample where 19 is the child of 17 and 18, second cousins through both founder
    ''' pairs 1, 2 and 3, 4; these rows carry a fourth field of 0.
    ''' </summary>
    Private Sub miDoubleSecondCousins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDoubleSecondCousins.Click

        Dim fine As String
        fine = FileString(FileJob.SaveAs, "Select the ped file", "*.txt|*.txt")

        If fine <> "" Then

            If fine = "Cancel" Then Exit Sub
            Dim sw As IO.StreamWriter
            Try


                sw = New IO.StreamWriter(fine, False)
                sw.WriteLine("1 0 0 0")
                sw.WriteLine("2 0 0 0")
                sw.WriteLine("3 0 0 0")
                sw.WriteLine("4 0 0 0")
                sw.WriteLine("5 1 2 0")
                sw.WriteLine("6 0 0 0")
                sw.WriteLine("7 3 4 0")
                sw.WriteLine("8 0 0 0")
                sw.WriteLine("9 3 4 0")
                sw.WriteLine("10 0 0 0")
                sw.WriteLine("11 1 2 0")
                sw.WriteLine("12 0 0 0")
                sw.WriteLine("13 5 6 0")
                sw.WriteLine("14 7 8 0")
                sw.WriteLine("15 9 10 0")
                sw.WriteLine("16 11 12 0")
                sw.WriteLine("17 13 14 0")
                sw.WriteLine("18 15 16 0")
                sw.WriteLine("19 17 18 0")

            Catch ex As IO.IOException

                MsgBox("Could not write to the file, is it open in another program", MsgBoxStyle.Information, "Error")

            Catch ex As Exception

                MsgBox("Could not write to the file", MsgBoxStyle.Information, "Error")

            Finally

                Try

                    sw.Close()

                Catch ex As Exception

                End Try

            End Try

            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Writes the 17-person pedigree whose results for person 17 are shown in the instructions.
    ''' </summary>
    Private Sub miComplex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miComplex.Click

        Dim fine As String
        fine = FileString(FileJob.SaveAs, "Select the ped file", "*.txt|*.txt")

        If fine <> "" Then

            If fine = "Cancel" Then Exit Sub
            Dim sw As IO.StreamWriter
            Try


                sw = New IO.StreamWriter(fine, False)
                sw.WriteLine("1 0 0")
                sw.WriteLine("2 0 0")
                sw.WriteLine("3 0 0")
                sw.WriteLine("4 0 0")
                sw.WriteLine("5 0 0")
                sw.WriteLine("6 1 2")
                sw.WriteLine("7 1 2")
                sw.WriteLine("8 3 4")
                sw.WriteLine("9 1 2")
                sw.WriteLine("10 3 4")
                sw.WriteLine("11 5 6")
                sw.WriteLine("12 7 8")
                sw.WriteLine("13 7 8")
                sw.WriteLine("14 9 10")
                sw.WriteLine("15 11 12")
                sw.WriteLine("16 13 14")
                sw.WriteLine("17 15 16")

            Catch ex As IO.IOException

                MsgBox("Could not write to the file, is it open in another program", MsgBoxStyle.Information, "Error")

            Catch ex As Exception

                MsgBox("Could not write to the file", MsgBoxStyle.Information, "Error")

            Finally

                Try

                    sw.Close()

                Catch ex As Exception

                End Try

            End Try

            Exit Sub

        End If
    End Sub

    ''' <summary>
    ''' Asks for exactly two files with a multi-select dialog and returns their paths, or a
    ''' two-element array of 'Cancel' when the user declines; Yes on a prompt reopens the dialog by
    ''' calling itself again.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Public Shared Function FileStrings(ByVal title As String, ByVal extension As String) As String()

        Dim fileName(1) As String
        fileName(0) = "Cancel" : fileName(1) = "Cancel"

        Try

            Dim file As New OpenFileDialog
            With file
                .FileName = "" : .ValidateNames = True
                .ShowHelp = False : .AddExtension = True : .CheckFileExists = True
                .Title = title
                .Filter = extension : .Multiselect = True
                .ShowDialog()
            End With

            ' An upper bound of 1 means exactly two names; a dismissed dialog gives an empty array
            ' with bound -1 and also lands here.
            If file.FileNames.GetUpperBound(0) <> 1 Then

                Dim answer As MsgBoxResult = MsgBox("You must select 2 files to combine, do you want to try again?", MsgBoxStyle.YesNoCancel, "File selection error.")
                If answer = MsgBoxResult.Yes Then
                    Return FileStrings(title, extension)
                ElseIf answer = MsgBoxResult.No Or answer = MsgBoxResult.Cancel Then
                    Return fileName
                End If

            ElseIf IO.File.Exists(file.FileNames(0)) = False Or IO.File.Exists(file.FileNames(1)) = False Then

                Dim answer As MsgBoxResult = MsgBox("Could not find one of the files, do you want to select another file?", MsgBoxStyle.YesNoCancel, "File exists.")
                If answer = MsgBoxResult.Yes Then
                    Return FileStrings(title, extension)
                ElseIf answer = MsgBoxResult.No Or answer = MsgBoxResult.Cancel Then
                    Return fileName
                End If

            Else
                Return file.FileNames
            End If

        Catch ex As System.Security.SecurityException
            MsgBox("Your OS will not let this program access any files." & System.Environment.NewLine & "This may because it is runing from a network drive," & System.Environment.NewLine & "copy the program to your desktop and retry.", MsgBoxStyle.Critical, "Security issue")
            Return fileName
        Catch ex As Exception
            Return fileName
        End Try

        Return fileName

    End Function

    ''' <summary>
    ''' Chooses the dialog FileString shows; Directory and OpenM have no branch there and end at its
    ''' final 'Cancel'.
    ''' </summary>
    Public Enum FileJob

        SaveAs = 2
        [Open] = 1
        Directory = 3
        OpenM = 4
        SaveasQuiet = 0

    End Enum

    ''' <summary>
    ''' Shows a save or open dialog chosen by openSave and returns the path, or the literal 'Cancel'
    ''' when the user backs out or an error occurs; cancellation is detected by an empty FileName,
    ''' not by the ShowDialog result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Public Shared Function FileString(ByVal openSave As FileJob, ByVal title As String, ByVal extension As String) As String

        Dim e As MsgBoxResult

        If openSave = FileJob.SaveAs Then

            Try

                Dim fileSaveToAs As New SaveFileDialog
                With fileSaveToAs
                    .ValidateNames = True
                    .ShowHelp = False : .AddExtension = True
                    .Title = title
                    .Filter = extension
                    .ShowDialog()
                End With

                If fileSaveToAs.FileName = "" Then

                    Return "Cancel"

                ElseIf IO.File.Exists(fileSaveToAs.FileName) Then

                    ' No reopens the dialog through a recursive call, Yes keeps the name and
                    ' Cancel gives up.
                    e = MsgBox("Do you want to overwrite this file?", MsgBoxStyle.YesNoCancel, "File exists.")
                    If e = MsgBoxResult.Yes Then
                        Return fileSaveToAs.FileName
                    ElseIf e = MsgBoxResult.No Then
                        Return FileString(FileJob.SaveAs, title, extension)
                    ElseIf e = MsgBoxResult.Cancel Then
                        Return "Cancel"
                    End If

                Else
                    Return fileSaveToAs.FileName
                End If

            Catch ex As System.Security.SecurityException
                MsgBox("Your OS will not let this program access any files." & System.Environment.NewLine & "This may because it is runing from a network drive," & System.Environment.NewLine & "copy the program to your desktop and retry.", MsgBoxStyle.Critical, "Security issue")
                Return "Cancel"
            Catch ex As Exception

                Return "Cancel"
            End Try


        ElseIf openSave = FileJob.SaveasQuiet Then

            Try

                ' The quiet variant never asks about overwriting and turns name validation off.
                Dim fileSaveToAs As New SaveFileDialog
                With fileSaveToAs
                    .CheckFileExists = False : .ValidateNames = False
                    .AddExtension = True : .ShowHelp = False
                    .Title = title
                    .Filter = extension
                    .ShowDialog()
                End With

                If fileSaveToAs.FileName = "" Then

                    Return "Cancel"

                Else
                    Return fileSaveToAs.FileName
                End If


            Catch ex As System.Security.SecurityException
                MsgBox("Your OS will not let this program access any files." & System.Environment.NewLine & "This may because it is runing from a network drive," & System.Environment.NewLine & "copy the program to your desktop and retry.", MsgBoxStyle.Critical, "Security issue")
                Return "Cancel"
            Catch ex As Exception
                Return "Cancel"
            End Try


        ElseIf openSave = FileJob.Open Then
            Try

                Dim fileOpen As New OpenFileDialog
                With fileOpen
                    .FileName = "" : .ValidateNames = True : .ShowHelp = False : .AddExtension = True : .CheckFileExists = True
                    .Title = title
                    .Filter = extension
                    .ShowDialog()
                End With

                If fileOpen.FileName = "" Then

                    Return "Cancel"

                ElseIf IO.File.Exists(fileOpen.FileName) = False Then

                    ' Yes reopens the dialog recursively; No and Cancel both give 'Cancel'.
                    e = MsgBox("Could not find file, do you want to select another file?", MsgBoxStyle.YesNoCancel, "File exists.")
                    If e = MsgBoxResult.Yes Then
                        Return FileString(FileJob.Open, title, extension)
                    ElseIf e = MsgBoxResult.No Then
                        Return "Cancel"
                    ElseIf e = MsgBoxResult.Cancel Then
                        Return "Cancel"
                    End If

                Else
                    Return fileOpen.FileName
                End If

            Catch ex As System.Security.SecurityException
                MsgBox("Your OS will not let this program access any files." & System.Environment.NewLine & "This may because it is runing from a network drive," & System.Environment.NewLine & "copy the program to your desktop and retry.", MsgBoxStyle.Critical, "Security issue")
                Return "Cancel"
            Catch ex As Exception
                Return "Cancel"
            End Try
        End If

        ' Reached for FileJob values with no branch above.
        Return "Cancel"

    End Function

    ''' <summary>
    ''' Runs the calculation for every .txt pedigree in the folder of a chosen file and writes
    ''' tab-separated blocks to results.xls in that folder, one block per file.
    ''' </summary>
    Private Sub btnBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatch.Click

        Dim fine As String = FileString(FileJob.Open, "Select the ped file", "*.txt|*.txt")

        If fine <> "" Then

            If fine = "Cancel" Then Exit Sub

            cP = New Collection
            txtResults.Text = ""
            cboperson.Items.Clear()
            cboperson.Enabled = False

            ' Only the folder of the chosen file is used; that file is processed along with the
            ' others.
            fine = IO.Path.GetDirectoryName(fine)
            Dim sw As IO.StreamWriter
            Try

                ' The results file is plain tab-separated text despite the .xls name, and an
                ' existing file of that name is overwritten.
                sw = New IO.StreamWriter(IO.Path.Combine(fine, "results.xls"))

            Catch ex As Exception

                MsgBox("Could not create the results file, is a file with the same name open in another program?", MsgBoxStyle.Information, "Error")
                Exit Sub

            End Try

            For Each file As String In IO.Directory.GetFiles(fine)

                ' Matches only when the first '.txt' in the lower-cased path is its last four
                ' characters, so results.xls is skipped.
                If file.ToLower.IndexOf(".txt") = file.Length - 4 Then

                    Dim keytest As String = ":"
                    Dim sr As IO.StreamReader


                    Try


                        ' cP and keytest start fresh for each file so pedigrees never mix.
                        cP = New Collection
                        sr = New IO.StreamReader(file)
                        Dim row As String
                        Dim Node As Person
                        Do While sr.Peek > 0
                            row = sr.ReadLine()
                            Node = New Person(row)
                            If Node.Index > 0 Then
                                If keytest.IndexOf(":" & Node.Index.ToString & ":") = -1 Then
                                    keytest &= Node.Index.ToString & ":"
                                    cP.Add(Node, Node.Index.ToString)
                                    cboperson.Items.Add(Node.Index.ToString & " (F = " & Node.Dad.ToString & ", M = " & Node.Mum.ToString & ")")
                                Else
                                    ' After a duplicate the header and a message are written, cP
                                    ' is emptied and reading stops; the header below is then
                                    ' written again and the empty pedigree is reported as having
                                    ' no people.
                                    sw.WriteLine("Pedigree " & file & vbTab & "Pedigree size: " & cP.Count.ToString())
                                    sw.Write(vbTab & "Person" & vbTab & "p" & vbTab & "F" & vbTab & "R")
                                    sw.Write(vbTab & "Father" & vbTab & "p" & vbTab & "F" & vbTab & "R")
                                    sw.WriteLine(vbTab & "Mother" & vbTab & "p" & vbTab & "F" & vbTab & "R")
                                    sw.WriteLine("Person " & Node.Index.ToString() & " appears to be duplicated in the pedigree and so did not analysis this file")
                                    cP = New Collection
                                    Exit Do
                                End If
                            End If
                        Loop

                        sw.WriteLine("Pedigree " & file & vbTab & "Pedigree size: " & cP.Count.ToString())
                        sw.Write(vbTab & "Person" & vbTab & "p" & vbTab & "F" & vbTab & "R")
                        sw.Write(vbTab & "Father" & vbTab & "p" & vbTab & "F" & vbTab & "R")
                        sw.WriteLine(vbTab & "Mother" & vbTab & "p" & vbTab & "F" & vbTab & "R")

                    Catch ex As IO.IOException

                        ' A read failure is noted in the results and the file yields no people, so
                        ' it is reported as empty.
                        sw.WriteLine("Could not open this file and so did not analysis it.")

                    Catch ex As Exception

                        sw.WriteLine("An error occured reading this file so did not analysis it.")

                    Finally

                        Try
                            sr.Close()
                        Catch ex As Exception
                        End Try

                    End Try

                    ' The same parent-link checks as a single load; any problem skips the whole
                    ' file.
                    fine = ""

                    For Each Node As Person In cP

                        If Node.Mum <> 0 And Node.Dad = 0 Then

                            fine &= "Both of " & Node.Index.ToString & " parents must be either in the pedigree or set to '0' and '0'." & System.Environment.NewLine

                        ElseIf Node.Mum = 0 And Node.Dad <> 0 Then

                            fine &= "Both of " & Node.Index.ToString & " parents must be either in the pedigree or set to '0' and '0'." & System.Environment.NewLine

                        ElseIf Node.Mum <> 0 And Node.Dad <> 0 Then

                            If keytest.IndexOf(":" & Node.Dad.ToString & ":") = -1 Then

                                fine &= "The father of " & Node.Index.ToString & " is not in the pedigree." & System.Environment.NewLine

                            End If

                            If keytest.IndexOf(":" & Node.Mum.ToString & ":") = -1 Then

                                fine &= "The mother of " & Node.Index.ToString & " is not in the pedigree." & System.Environment.NewLine

                            End If

                        End If

                    Next

                    If fine <> "" Then

                        sw.WriteLine("File not analysed because of these problems found in this pedigree " & fine)

                    ElseIf cP.Count = 0 Then

                        sw.WriteLine("File not analysed because no people found in pedigree.")

                    ElseIf chkNuclear.Checked = True Then

                        If chkVerbose.Checked = False Then

                            For Each A As Person In cP

                                ' QuiteCalculate returns '' for a person with no loop, who is then
                                ' left out.
                                fine = QuiteCalculate(A.Index.ToString)
                                If fine = "bad pedigree" Then
                                    sw.WriteLine("Could not analysis this pedigree since it seems to contain a circular reference i.e. a person is their own grandparent.")
                                    ' A circular trace stops this file after its message.
                                    Exit For
                                End If
                                If fine <> "" Then
                                    ' In nuclear mode only persons numbered 1 to 3 are written.
                                    If A.Index < 4 Then sw.WriteLine(A.Index.ToString & " (" & A.Dad.ToString & "/" & A.Mum.ToString & ")" & fine)
                                End If

                            Next

                            sw.WriteLine(vbCrLf)

                        Else

                            ' Verbose output gives one row per consanguineous person, with the
                            ' father's and mother's results beside it.
                            fine = QuiteCalculateVerbose(file)
                            sw.Write(fine)
                        End If

                    Else

                        If chkVerbose.Checked = False Then

                            For Each A As Person In cP

                                fine = QuiteCalculate(A.Index.ToString)
                                If fine = "bad pedigree" Then
                                    sw.WriteLine("Could not analysis this pedigree since it seems to contain a circular reference i.e. a person is their own grandparent.")
                                    Exit For
                                End If
                                If fine <> "" Then
                                    sw.WriteLine(A.Index.ToString & " (" & A.Dad.ToString & "/" & A.Mum.ToString & ")" & fine)
                                End If

                            Next

                            sw.WriteLine(vbCrLf)

                        Else

                            fine = QuiteCalculateVerbose(file)
                            sw.Write(fine)
                        End If

                    End If

                    ' Blank lines separate the blocks of consecutive files.
                    sw.WriteLine(vbCrLf)

                End If

            Next

            Try
                ' Any error from closing the results file is swallowed.
                sw.Close()
            Catch ex As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Computes p, F and R for one person without drawing, returning a tab-led 'p, 2p, 4p' string,
    ''' '' when no loop is found, or 'bad pedigree' for a circular trace; it repeats Calculate's
    ''' path steps but records founders only and sums every loop, so the child of full siblings
    ''' gives 0.125, 0.25 and 0.5.
    ''' </summary>
    Private Function QuiteCalculate(ByVal index As String) As String

        cH = New Collection

        Dim ikey As String = index
        Dim A As Person
        A = cP.Item(ikey)

        circular = ""
        ' AllPeople False records only strings at people with a zero parent, so every loop counted
        ' here starts at a founder.
        If A.Dad <> 0 Then LookBack(A.Dad.ToString, "[" & A.Index.ToString & "]", 1, cP.Count, False)
        If A.Mum <> 0 Then LookBack(A.Mum.ToString, "[" & A.Index.ToString & "]", 1, cP.Count, False)

        If circular <> "" Then
            ' The circular message is also shown in txtResults.
            txtResults.Text = circular
            Return "bad pedigree"
        End If

        ' This replaces the paths every Person holds, so the next Calculate rebuilds them from its
        ' own cH.
        For Each A In cP
            A.Clear()
            ikey = A.Index.ToString & ":"
            For Each item As String In cH
                If item.IndexOf(ikey) = 0 Then A.AddPath(item)
            Next

        Next

        Dim com As String = ""

        For Each A In cP
            If A.PathCount > 1 Then

                Dim Partresult As String = A.AllPaths(index)

                If Partresult <> "" Then

                    Dim results() As String = Partresult.Split("#")

                    If results.GetUpperBound(0) > 0 Then

                        For i As Integer = 0 To results.GetUpperBound(0) - 1

                            For j As Integer = i + 1 To results.GetUpperBound(0)

                                Dim compared As String = Invert(results(j), results(i))
                                If compared <> "" Then com &= "#" & results(i) & compared

                            Next

                        Next

                    End If

                End If

            End If
        Next

        If com <> "" Then

            Dim FinalResults() As String = com.Substring(1).Split("#")
            Dim startPoint As String = FinalResults(0).Substring(0, FinalResults(0).IndexOf(":"))
            Dim p As Double

            Dim PTotal As Double

            For i As Integer = 0 To FinalResults.GetUpperBound(0)

                ' The same colon-count formula as Calculate, with all loops summed into one total.
                p = 0.5 ^ (FinalResults(i).Length - FinalResults(i).Replace(":", "").Length - 2) * 0.25
                PTotal += p

            Next

            ' F and R are 2p and 4p, matching Calculate's doubling.
            Return vbTab & PTotal.ToString & vbTab & (PTotal * 2).ToString() & vbTab & (PTotal * 4).ToString()

        Else

            Return ""

        End If


    End Function

    ''' <summary>
    ''' Builds one tab-separated row per consanguineous person: file name, the person's p, F and R,
    ''' then the same for father and mother; every person is calculated and stored by key first, so
    ''' the parent lookups find entries, and a parent with no loop shows zeros.
    ''' </summary>
    Private Function QuiteCalculateVerbose(ByVal f As String) As String

        Dim stores As New Collection()
        Dim vIndex As String = ":"
        Dim A As Person

        For Each A In cP

            Dim result As String = QuiteCalculate(A.Index.ToString)
            If result = "bad pedigree" Then
                ' A circular trace is stored as 'error' in all three columns.
                stores.Add(A.Index.ToString & vbTab & "error" & vbTab & "error" & vbTab & "error", A.Index.ToString)
            ElseIf result <> "" Then
                stores.Add(A.Index.ToString & result, A.Index.ToString)
                ' vIndex collects the consanguineous keys as ':5:9:'.
                vIndex &= A.Index.ToString & ":"
            Else
                stores.Add(A.Index.ToString & vbTab & "0" & vbTab & "0" & vbTab & "0", A.Index.ToString)
            End If

        Next

        Try

            ' The first column gets the file name without '.txt'; a failure leaves the full path.
            f = IO.Path.GetFileName(f).Replace(".txt", "")

        Catch ex As Exception

        End Try

        Dim OutString As String = ""

        If vIndex = ":" Then

            OutString = f & vbTab & cP.Count.ToString & "no consaguineous individuals found, is the pedigree draw correctly"

        Else

            ' The outer colons are cut before splitting, so ':5:9:' gives '5' and '9'.
            Dim splitUp() As String = vIndex.Substring(1, vIndex.Length - 2).Split(":")

            For Each Index As String In splitUp

                A = cP.Item(Index)

                ' A consanguineous person had a parent traced, and the batch link checks then
                ' require both parents in the pedigree, so both parent keys exist in stores.
                OutString &= f & vbTab & stores.Item(Index) & vbTab & stores.Item(A.Dad.ToString) & vbTab & stores.Item(A.Mum.ToString) & vbCrLf

            Next

        End If

        Return OutString

    End Function

    ''' <summary>
    ''' Verbose output ignores the nuclear filter, so that box is cleared and disabled while verbose
    ''' is on.
    ''' </summary>
    Private Sub chkVerbose_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVerbose.CheckedChanged

        If chkVerbose.Checked Then

            chkNuclear.Checked = False
            chkNuclear.Enabled = False

        Else

            chkNuclear.Enabled = True

        End If

    End Sub

End Class
