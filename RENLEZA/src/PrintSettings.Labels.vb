' Builds the label print job for this settings form: GetPrintBase turns a list of device
' designations into an ETPrintBase, with one data set per printed label, text composed from each
' device's attributes, and font, alignment and fit read from the form's controls. The label grid
' gives a copy count per pattern, and the multiply factor scales the "*" pattern. Patterns counted
' 0 go into the shared _ignoredPatterns, which IsFilteredDueToExclude reads, so GetPrintBase fills
' it before it tests any row. Depending on chkRegEx, patterns are matched as regular expressions
' or through MatchesFilter's wildcards. SuppressDuplicateLabels drops devices whose later
' attributes repeat, rows of the additional-data grid are appended as free-text labels, and the
' preview button runs DoPrintExport with AskForPrinter switched off.
Imports System.Text.RegularExpressions
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports RENLEZA.Data

Partial Public Class PrintSettings
    Inherits System.Windows.Forms.Form

    ' Spaltennamen

    Private Function CheckFilter(input As String, filter As String) As Boolean
        ' The filter is used as a regular expression anchored only at the end, without case, so it
        ' must match a suffix of the input: CheckFilter("X12", "2") is True, and
        ' CheckFilter("X12", "X") is False.
        If Not Regex.IsMatch(input, filter & "$", RegexOptions.IgnoreCase) Then Return False
        Return True
    End Function


    ''' <summary>
    ''' Returns a new list on every call, in a fixed order, with one ProjectCompleteProperty per
    ''' kind. Its caption is whatever tm.GetString gives for the kind's enum name. The kinds backed
    ''' by a configured attribute also get that attribute's name from attributesSection.
    ''' TerminalBlockFunction and DeviceFunction both take FunctionDeviceAttributeName. Because the
    ''' method is Shared, it reads no form state.
    ''' </summary>
    Public Shared Function GetAllProjectCompleteProperties(attributesSection As Configuration.ProjectCompleteAttributesSection) As IEnumerable(Of ProjectCompleteProperty)

        Return New List(Of ProjectCompleteProperty) From {
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.ExportType,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.ExportType.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceName,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceName.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceAssignment,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceAssignment.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLocation,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLocation.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalBlockFunction,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalBlockFunction.ToString()),
                                        attributesSection.FunctionDeviceAttributeName),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalNumber,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalNumber.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalPinName,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalPinName.ToString()),
                                        attributesSection.TerminalPinNameAttributeName),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalLevel,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.TerminalLevel.ToString()),
                                        attributesSection.TerminalLevelAttributeName),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceWidth,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceWidth.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailName,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailName.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailRotation,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.MountingRailRotation.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceRotation,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceRotation.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceFunction,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceFunction.ToString()),
                                        attributesSection.FunctionDeviceAttributeName),
                                        New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceArticleNumber,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceArticleNumber.ToString()),
                                        attributesSection.ArticleNumberComponentAttributeName),
          New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLabelType,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceLabelType.ToString()),
                                        attributesSection.LabelTypeAttributeName),
          New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceSupplier,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.DeviceSupplier.ToString()),
                                        attributesSection.SupplierComponentAttributeName),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.PlcPinName,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.PlcPinName.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.PlcPhysicalAddress,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.PlcPhysicalAddress.ToString()),
                                        attributesSection.PlcPhysicalAddressAttributeName),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.PlcSymbolicAddress,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.PlcSymbolicAddress.ToString()),
                                        attributesSection.PlcSymbolicAddressAttributeName),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.PlcCommentText1,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.PlcCommentText1.ToString()),
                                        attributesSection.PlcCommentText1AttributeName),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.PlcCommentText2,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.PlcCommentText2.ToString()),
                                        attributesSection.PlcCommentText2AttributeName),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceAssignment,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceAssignment.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceLocation,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceLocation.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceName,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.SourceDeviceName.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.SourcePinName,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.SourcePinName.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceAssignment,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceAssignment.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceLocation,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceLocation.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceName,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.TargetDeviceName.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.TargetPinName,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.TargetPinName.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.WireCrossSection,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.WireCrossSection.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.WireOuterDiameter,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.WireOuterDiameter.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.WireName,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.WireName.ToString())),
            New ProjectCompleteProperty(ProjectCompleteProperty.ProjectCompletePropertyKind.WireLength,
                                        tm.GetString(ProjectCompleteProperty.ProjectCompletePropertyKind.WireLength.ToString()))
        }
    End Function

    ''' <summary>
    ''' Attribute 0 of each device is handled apart from the others. It is left out of the sort
    ''' criteria and out of the text that patterns are matched against, and it is placed last or
    ''' alone in the label text. Attributes 1 to maxAttribCount-1 make up the main text and the
    ''' filter text.
    ''' </summary>
    Private Function GetPrintBase(ByVal sortTable As List(Of SortDeviceDesignation)) As ETPrintBase
        Dim patternCounts As New Hashtable
        Dim myDataBase As ETDataSetBase

        Dim foundLine As Boolean
        ' The print base takes the measure unit as an integer. The same unit is passed to every
        ' data set below, so labels and print base agree.
        Dim printBase As New ETPrintBase(CInt(_measureUnit))

        Dim sortableRows As Object = Nothing
        Dim maxAttribCount As Integer = 0

        ' Sortierte DataArray erstellen
        If sortTable.Count > 0 Then
            ' Rows are sized to the device with the most attributes. For a device with fewer
            ' attributes, the trailing cells stay Nothing, which the string comparisons below
            ' treat as empty.
            maxAttribCount = GetHighestAttributeCount(sortTable)
            ' The layout is: columns 0 to maxAttribCount-1 hold attribute values in key order, and
            ' column maxAttribCount+1 holds the SortDeviceDesignation itself. This lets each
            ' device be read back with its values after the array is reordered.
            sortableRows = New Object(0 To sortTable.Count - 1, 0 To maxAttribCount + 1) {}

            Dim i As Integer = 0
            Dim j As Integer

            For Each item As SortDeviceDesignation In sortTable
                j = 0
                For Each attributeKey In item.Attributes.Keys
                    ' Values are placed by position in the key order, not by key name, so
                    ' attribute j of one device sits in the same column as attribute j of another
                    ' only when their keys come in the same order.
                    sortableRows(i, j) = item.GetAttribute(attributeKey)
                    j += 1
                Next
                ' The device object is stored in the last column so it travels with its row.
                sortableRows(i, maxAttribCount + 1) = item
                i += 1
            Next

            ' Erstellen Sortierungskriterien für Sortierfunktion
            Dim sortCriteria As Object(,) = New Object(0 To maxAttribCount - 2, 0 To 2) {}
            ' There is one criterion row per attribute after the first. Column 0 gets k+1, the
            ' flag is 1, and the last field is 0. With maxAttribCount = 3 the rows are (2,1,0) and
            ' (3,1,0). With maxAttribCount = 1 the criteria array has no rows.
            For k As Integer = 1 To maxAttribCount - 1
                sortCriteria(k - 1, 0) = k + 1
                sortCriteria(k - 1, 1) = 1 ' Aufsteigend
                sortCriteria(k - 1, 2) = 0
            Next

            ' The array and the criteria are handed over as they are; the loop further down reads
            ' sortableRows row by row in the order it has afterwards.
            e3.SortArrayByIndexEx(sortableRows, sortCriteria)
        End If

        ' ReRegEx-Grid aktualisieren
        GridViewRep.UpdateCurrentRow()

        ' Text-Array erzeugen
        For Each row As DataRow In gc_RegEx.DataSource.Rows
            ' Maps each grid text to its copy count. Hashtable.Add throws on a key that already
            ' exists, so a text that appears twice in the grid stops the build here.
            patternCounts.Add(row(COLTEXT), row(COLCOUNT))

            ' Wenn Text ausgeschlossen ist Liste _ignoredPatterns damit Anfüllen
            If row(COLCOUNT) = 0 Then
                ' A count of 0 marks the text as an exclusion. Exclusions are consulted for every
                ' row, whatever pattern is being tested.
                _ignoredPatterns.Add(row(COLTEXT), 0)
            End If
        Next

        ' Ist der Multiplikationsfaktor 0 so wird alles ausgeschlossen!
        If patternCounts.ContainsKey("*") Then
            ' A "*" row in the grid is scaled by the factor: a "*" count of 2 with a factor of 3
            ' gives 6 copies for rows that match "*".
            patternCounts("*") = patternCounts("*") * Convert.ToInt32(NumericUpDownMultiply.Value)
        Else
            ' Without a "*" row, the factor itself becomes the "*" count, so "*" is always a key
            ' from here on.
            patternCounts.Add("*", NumericUpDownMultiply.Value)
        End If

        If NumericUpDownMultiply.Value = 0 Then
            _ignoredPatterns.Add("*", 0)
        End If

        ' sortableRows stays Nothing for an empty device list; then only the additional-data
        ' labels below are produced.
        If sortableRows IsNot Nothing Then
            For i As Integer = 0 To UBound(sortableRows)
                ' Each label is built around the device taken back from the last column of row i.
                myDataBase = New ETDataSetBase(CType(sortableRows(i, maxAttribCount + 1), SortDeviceDesignation), _measureUnit)
                ' CSng throws on a font size text that does not convert to Single, which ends the
                ' whole build.
                myDataBase.SetFont(cmbFontName.Text, _
                                   CSng(txtFontSize.Text), _
                                   CInt(_measureUnit), _
                                   chkBold.Checked, _
                                   False)

                ' Zeilenumbruch bei jedem Attribut
                Dim objectData As String
                ' Multi-line mode: attributes 1 onward are joined with line breaks, and attribute
                ' 0 goes on its own final line.
                If chkMultiLines.Checked Then

                    ' With a single attribute and terminal printing on, the label is just
                    ' attribute 0.
                    If maxAttribCount = 1 AndAlso chkPrintTerminals.CheckState = CheckState.Checked Then
                        objectData = CStr(sortableRows(i, 0))
                    Else
                        objectData = ""
                        For j As Integer = 1 To maxAttribCount - 1

                            objectData &= sortableRows(i, j)
                            ' A break follows each non-empty value except the last column. Values
                            ' ["", "-X1", "A"] give "-X1" & NewLine & "A", and an empty value adds
                            ' no blank line.
                            If j <> maxAttribCount - 1 AndAlso sortableRows(i, j) <> "" Then
                                objectData &= System.Environment.NewLine
                            End If
                        Next

                        ' Attribute 0 is appended only when the joined text is not empty. The
                        ' break before it is added only when the last column was non-empty,
                        ' because that column got no break in the loop.
                        If sortableRows(i, 0) <> "" Then
                            If objectData <> "" Then
                                If sortableRows(i, maxAttribCount - 1) <> "" Then
                                    objectData &= System.Environment.NewLine
                                End If

                                objectData &= sortableRows(i, 0)
                            End If
                            ' Under this option, a device whose attribute 1 is non-empty is
                            ' labelled with attribute 0 alone, replacing everything joined so far.
                            If _klemmenOptions = "klemmenOptions=3" Then
                                If sortableRows(i, 1) <> "" Then
                                    objectData = sortableRows(i, 0)
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Single-line mode: attributes 1 onward are concatenated without separators,
                    ' and attribute 0 follows after a colon.
                    If maxAttribCount = 1 AndAlso chkPrintTerminals.CheckState = CheckState.Checked Then
                        objectData = CStr(sortableRows(i, 0))
                    Else
                        objectData = ""
                        For j As Integer = 1 To maxAttribCount - 1
                            ' For values ["1", "-X1", "A"] this gives "-X1A", and the step below
                            ' turns it into "-X1A:1".
                            objectData &= sortableRows(i, j)
                        Next

                        If sortableRows(i, 0) <> "" Then
                            If _klemmenOptions = "klemmenOptions=3" Then
                                ' Under this option, a non-empty attribute 1 clears the text, so
                                ' the colon is skipped and attribute 0 stands alone.
                                If sortableRows(i, 1) <> "" Then
                                    objectData = ""
                                End If
                            End If
                            If objectData <> "" Then
                                objectData &= ":" & sortableRows(i, 0)
                            Else
                                objectData &= sortableRows(i, 0)
                            End If
                        End If
                    End If
                End If

                ' The composed text is added as a single line. In multi-line mode it keeps its
                ' embedded line breaks.
                myDataBase.addTextLine(objectData)

                ' Textausrichtung
                If rbAlignLeft.Checked Then
                    ' Alignment comes from the radio buttons, and center is used when neither left
                    ' nor right is checked.
                    myDataBase.HoriAlign = ETDataSetBase.TextAlignment.left
                ElseIf rbAlignRight.Checked Then
                    myDataBase.HoriAlign = ETDataSetBase.TextAlignment.right
                Else
                    myDataBase.HoriAlign = ETDataSetBase.TextAlignment.center
                End If

                ' Text anpassen
                myDataBase.FitText = chkFitText.Checked

                ' Datenbasis übergeben
                foundLine = False

                ' Patterns are tested against attributes 1 onward, concatenated without
                ' separators. A pattern can therefore never match attribute 0.
                Dim filterText As String = ""
                For k As Integer = 1 To maxAttribCount - 1
                    filterText &= sortableRows(i, k)
                Next k

                ' Every key is tested, so a row can match several patterns and receives the copies
                ' of each. For example, matching "-X*" with count 2 and "*" with count 1 gives 3
                ' data sets.
                For Each pattern As String In patternCounts.Keys
                    ' chkRegEx is read for each pattern, but it is the same for the whole build,
                    ' so each row is tested entirely in one mode.
                    If chkRegEx.Checked Then

                        ' Linie falls ausgeschlossen immer überspringen
                        If IsFilteredDueToExclude(filterText) Then
                            ' An exclusion overrides any positive count. Because the check does
                            ' not depend on the current pattern, every iteration for this row ends
                            ' here, and the row is added nowhere.
                            foundLine = True
                            Continue For
                        End If

                        Dim reg As New Regex(pattern.Replace("*", "/*"))
                        ' The regex is not anchored, so a match anywhere in filterText counts.
                        If reg.Match(filterText).Captures.Count > 0 Then
                            ' Überprüfe ob einzelnen Linien  ausgeschlossen sind
                            ' pattern                                        -> Filter
                            If patternCounts(pattern) = 0 Then
                                ' Ausgeschlossen
                                foundLine = True
                            Else
                                ' Nicht ausgeschlossen. Hier wäre
                                ' der ideale Ort, um die Daten zu 
                                ' übermitteln.
                                For k As Object = 1 To patternCounts(pattern)
                                    ' The same ETDataSetBase instance is added once per copy, so
                                    ' all copies share one object.
                                    printBase.addDataSet(myDataBase)
                                    foundLine = True
                                Next
                            End If
                        End If
                    Else
                        ' Wildcard mode tests the whole filter text, so "X*" matches "X12" but not
                        ' "-X12". Exclusion is only checked after a pattern matches.
                        If MatchesFilter(pattern, filterText) Then
                            ' Linie falls ausgeschlossen immer überspringen
                            If IsFilteredDueToExclude(filterText) Then
                                foundLine = True
                                Continue For
                            End If
                            ' A matched pattern counted 0 marks the row as handled, so the
                            ' fallback below does not print it.
                            If patternCounts(pattern) = 0 Then
                                ' Ausgeschlossen
                                foundLine = True
                            Else
                                ' Nicht ausgeschlossen. Hier wäre
                                ' der ideale Ort, um die Daten zu 
                                ' übermitteln.
                                For k As Object = 1 To patternCounts(pattern)
                                    printBase.addDataSet(myDataBase)
                                    foundLine = True
                                Next
                            End If
                        End If
                    End If
                Next

                ' A row that matched no pattern and no exclusion is printed once. Since "*" is
                ' always a key, this happens only for filter text that "*" fails to match.
                If Not foundLine Then
                    ' Wenn Linie nicht überprüft wurde gleich
                    ' durchdrucken lassen
                    printBase.addDataSet(myDataBase)
                End If
            Next i
        End If

        ' AddidionalData aktualisieren
        GridViewAddData.UpdateCurrentRow()

        ' Zusätzliche Werte hinzufügen
        For Each row As DataRow In gc_AddidionalData.DataSource.Rows
            ' The loop bound comes late-bound from the grid cell, so a count of 0 adds nothing for
            ' that row.
            For i As Object = 1 To row(COLCOUNT)
                ' The integer count is read as a condition. Nothing is added unless at least one
                ' list entry is checked.
                If lcbPrintTextList.CheckedItems.Count Then
                    ' Only the first checked property is used, as the attribute key that carries
                    ' the free text.
                    Dim prop As BaseProperty = CType(lcbPrintTextList.CheckedItems(0), BaseProperty)
                    Dim labelDevice As New SortDeviceDesignation()
                    ' "#" in the grid text marks a line break, both in the stored attribute and in
                    ' the printed line.
                    labelDevice.SetAttribute(prop.ToUniqueString(), row(COLTEXT).Replace("#", Environment.NewLine))
                    myDataBase = New ETDataSetBase(labelDevice, _measureUnit)
                    myDataBase.SetFont(cmbFontName.Text, CSng(txtFontSize.Text), CInt(_measureUnit), chkBold.Checked, False)
                    myDataBase.addTextLine(row(COLTEXT).Replace("#", Environment.NewLine))
                    If rbAlignLeft.Checked Then
                        myDataBase.HoriAlign = ETDataSetBase.TextAlignment.left
                    ElseIf rbAlignRight.Checked Then
                        myDataBase.HoriAlign = ETDataSetBase.TextAlignment.right
                    Else
                        myDataBase.HoriAlign = ETDataSetBase.TextAlignment.center
                    End If
                    ' Text anpassen
                    myDataBase.FitText = chkFitText.Checked

                    ' Datenbasis übergeben
                    printBase.addDataSet(myDataBase)
                End If
            Next
        Next
        ' Free-text labels are added after all device labels, are not sorted, and are not filtered
        ' by the patterns.
        Return printBase

    End Function

    ''' <summary>
    ''' Returns 0 for an empty list; otherwise it returns the largest Attributes.Count found.
    ''' </summary>
    Private Function GetHighestAttributeCount(sortTable As List(Of SortDeviceDesignation)) As Integer
        Dim maxValue As Integer = 0
        For Each sortDeviceDesignation As SortDeviceDesignation In sortTable
            If maxValue < sortDeviceDesignation.Attributes.Count Then
                maxValue = sortDeviceDesignation.Attributes.Count
            End If
        Next
        Return maxValue
    End Function

    ''' <summary>
    ''' Keeps the first device for each combination of attribute values after the first, and drops
    ''' later ones while keeping the original order. Two devices that differ only in their first
    ''' attribute count as duplicates. The list passed in is cleared and refilled in place.
    ''' </summary>
    Private Sub SuppressDuplicateLabels(ByRef sortTable As List(Of SortDeviceDesignation))

        Dim foundLabels As New ArrayList()
        ' The devices are copied out first, because the same list is cleared and rebuilt while
        ' they are walked.
        Dim allDevices() As SortDeviceDesignation = sortTable.ToArray()
        sortTable.Clear()
        
        For Each sortDeviceDesignation As SortDeviceDesignation In allDevices
            Dim keyBuilder As String = ""
            For Each attributeKey In sortDeviceDesignation.Attributes.Keys
                ' The first key is skipped, matching how GetPrintBase leaves attribute 0 out of
                ' sorting and filtering.
                If attributeKey = sortDeviceDesignation.Attributes.Keys.First() Then Continue For
                ' Values are concatenated without a separator to form the comparison key.
                keyBuilder += sortDeviceDesignation.Attributes(attributeKey)
            Next
            ' The first device with a given key is kept, and later devices with the same key are
            ' skipped.
            If foundLabels.Contains(keyBuilder) Then Continue For
            foundLabels.Add(keyBuilder)
            sortTable.Add(sortDeviceDesignation)
        Next
    End Sub

    Private Sub SimpleButtonPreview_Click(sender As Object, e As EventArgs) Handles SimpleButtonPreview.Click
        ' The setting is restored after the export, so a preview never prompts for a printer and
        ' the next real print asks as before.
        Dim savedAskForPrinter As Boolean = AskForPrinter
        AskForPrinter = False
        DoPrintExport()
        AskForPrinter = savedAskForPrinter
    End Sub

    ''' <summary>
    ''' Whether text matches a pattern of the label grid as a whole, where "*" stands for any
    ''' characters and case is ignored. For example, "X*" matches "x12" but not "-X1".
    ''' </summary>
    Private Function MatchesFilter(filter As String, text As String) As Boolean
        ' Escape makes every character literal. Turning the escaped "\*" back into ".*" restores
        ' the wildcard, and the ^ and $ anchors force a whole-text match.
        Return Regex.IsMatch(text, "^" & Regex.Escape(filter).Replace("\*", ".*") & "$", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Whether text matches one of the excluded patterns (count 0, or "*" for a factor of 0), as
    ''' regular expressions when those are on.
    ''' </summary>
    Private Function IsFilteredDueToExclude(text As String) As Boolean
        ' The keys come from the texts GetPrintBase added with count 0, plus "*" when the factor
        ' is 0. Any one match is enough to exclude.
        For Each pattern As String In _ignoredPatterns.Keys
            If chkRegEx.Checked Then
                If New Regex(pattern.Replace("*", "/*")).Match(text).Captures.Count > 0 Then Return True
            ElseIf MatchesFilter(pattern, text) Then
                Return True
            End If
        Next
        ' False means no exclusion applies, and the caller goes on to count copies for the
        ' pattern.
        Return False
    End Function

End Class
