' Turns a double click on a report page into a drill-down. It reads the named objects of the
' clicked section, then branches on the form's Name, its RepPath and the name of the clicked
' object. Many branches open one new CrystalView for each item of ViewerParam(), each with a
' rewritten report path, edited parameter values and a Tag made from its Text plus the shared
' IncNum counter. Other branches pass a module code and an ID to a DoubleClick_ helper, or reuse a
' child form and run PerformClick on its B_N. The body sits in a Try whose Catch is empty, so a
' failure ends the handler silently.
Imports CrystalDecisions.Windows.Forms

Imports CustomClass.CustomModule
Partial Public Class CrystalView
    Inherits Form

#Region "Double Click"
    ''' <summary>
    ''' Handles the viewer's DoubleClickPage event. It pulls trimmed text values out of report
    ''' objects by their object names and uses them as IDs, module codes or parameter values. It
    ''' reads Me.Name, Me.Text, RepPath and ViewerParam() from the rest of the class, raises IncNum
    ''' in some branches, and writes entries of the Key and Value lists that ViewerParam() yields.
    ''' It returns nothing: its only effects are the windows it opens or shows and the helper calls
    ''' it makes.
    ''' </summary>
    Public Sub DoubleClickPage(ByVal sender As Object, ByVal e As PageMouseEventArgs) Handles ReportViewer.DoubleClickPage
        ' Every lookup below indexes SectionObjects through ObjectNames.IndexOf, so a layout that
        ' lacks an expected object throws partway through. The Catch at the end takes every
        ' exception and does nothing with it, so the user simply sees no window. Windows already
        ' opened earlier in the same loop stay open. Code added inside this block that must report
        ' an error needs its own handling.
        Try
            ' ObjectInfos comes from the viewer's event arguments and holds the report objects it
            ' reports for the clicked area. Their Name values are the report's object names, such
            ' as P_ID, P_MODULE or P_VEN, which the cases below look up.
            Dim SectionObjects As ObjectInfo() = e.ObjectInfos
            ' Filled once and only read afterwards. Lookups use List.IndexOf with default string
            ' equality, so object names must match exactly, including case.
            Dim ObjectNames As New List(Of String)
            ' ObjectNames holds the object names in the same order as SectionObjects, so ObjectNames.IndexOf(name) is
            ' also the index into SectionObjects. With duplicate names the first one wins. An absent name
            ' gives -1, and SectionObjects(-1) throws.
            SectionObjects.ToList().ForEach(Sub(Obj) ObjectNames.Add(Obj.Name))
            ' The form's Name selects the report family. Detail windows opened below either copy
            ' Me.Name or get a fixed Name such as M003D001 or M004D001. A later double click in
            ' one of them comes back through this same Select Case and is then steered by its
            ' RepPath and by the object clicked. A Name with no matching Case does nothing.
            Select Case Me.Name
                Case "M001D001" 'AP SUMMARY
                    ' No RepPath test here: every click passes the row's P_MODULE and P_ID texts
                    ' to DoubleClick_AP. Both objects must exist under exactly those names,
                    ' because this case has no _1 fallback.
                    Call DoubleClick_AP(SectionObjects(ObjectNames.IndexOf("P_MODULE")).Text.Trim, SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                ' The three reports share one summary test on RepPath and then split by name. A
                ' path without "_M" takes the final Else of this case to DoubleClick_AP.
                Case "M001D002", "M001D004", "M001D005" 'AP BY VENDOR GROUP, AP DAYS, AP AGING BY DUE
                    ' Contains is case-sensitive and checks the whole path string, directories
                    ' included. A summary file such as M001D002_M1.RPT passes. The detail file
                    ' made from it below, M001D002_D1.RPT, does not pass, which is how a click
                    ' inside a detail window reaches DoubleClick_AP instead of opening yet another
                    ' window.
                    If RepPath.ToString.Contains("_M") Then
                        If Me.Name = "M001D002" Then
                            ' This test must sit inside the "_M" test and come before the general
                            ' swap, because "_M3" also contains "_M". The M3 layout drills to the
                            ' _D5 file rather than to _D3.
                            If RepPath.ToString.Contains("_M3") Then
                                ' e.ObjectInfo is the single object that was clicked, whereas
                                ' SectionObjects also holds its neighbours. A click on P_VEN_NAME
                                ' fills the vendor keys from P_VEN_GRO. A click on any other
                                ' object in an M3 row fills them from P_VEN and also fills the
                                ' item keys.
                                If e.ObjectInfo.Name = "P_VEN_NAME" Then
                                    ' IncNum is raised once here, before the loop. When
                                    ' ViewerParam() yields several parameter sets, every window
                                    ' opened by this click therefore shares the same number in its
                                    ' Tag. The M001D004 and M001D005 branches raise it inside the
                                    ' loop instead, so each of their windows gets its own number.
                                    IncNum += 1
                                    ' Opens one window for each item of ViewerParam(). Each item
                                    ' exposes a Key list and a Value list that run in step, so
                                    ' Key(I) names the parameter whose value is Value(I). Every
                                    ' edit below relies on that pairing when it changes a value by
                                    ' finding the index of its key.
                                    For Each Ar In ViewerParam()
                                        ' This local F is separate from CustomClass.F. Inside the
                                        ' With block the dotted members refer to the new
                                        ' CrystalView, and CustomClass.F is always written with
                                        ' its qualifier.
                                        Dim F As New CrystalView
                                        With F
                                            ' MdiParent is set before Show, so the window opens
                                            ' inside CustomClass.F rather than as a separate
                                            ' top-level window.
                                            .MdiParent = CustomClass.F
                                            ' Example: a Text of "AP Summary by Vendor Group"
                                            ' becomes "AP Detail by Vendor Group". String.Replace
                                            ' is case-sensitive, so a title without the exact word
                                            ' Summary is kept unchanged.
                                            .Text = Me.Text.Replace("Summary", "Detail")
                                            ' Copying Me.Name is what routes a double click in the
                                            ' new window back into this same Case.
                                            .Name = Me.Name
                                            ' The Tag is Text followed by the counter. With IncNum
                                            ' at 5 it reads "AP Detail by Vendor Group5". Name is
                                            ' shared with this window and its siblings, so the Tag
                                            ' is the value that tells the windows of one report
                                            ' apart.
                                            .Tag = .Text & IncNum
                                            ' Example: ...\M001D002_M3.RPT becomes
                                            ' ...\M001D002_D5.RPT. Only the "_M3" text is swapped
                                            ' here, so any other "_M" in the path stays as it is,
                                            ' unlike the general branch further down.
                                            .RepPath = RepPath.ToString.Replace("_M3", "_D5")
                                            ' RepParTemp gets the key list as it stands. This
                                            ' block changes only values, so the keys and values
                                            ' keep the same length and order.
                                            .RepParTemp = Ar.Key
                                            For I = 0 To Ar.Key.Count - 1
                                                ' VB's Or evaluates both comparisons, which here
                                                ' gives the same result as OrElse because both sides
                                                ' are plain string tests. Both keys of the P11/P12
                                                ' pair receive the same text.
                                                If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                                    ' The value comes from P_VEN_GRO in the clicked
                                                    ' section, not from the clicked P_VEN_NAME object
                                                    ' itself.
                                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN_GRO")).Text.Trim)
                                                End If
                                            Next
                                            ' Assigned after the key loop, so the window receives
                                            ' the values with the group text already written in.
                                            .Value = Ar.Value
                                            ' Called before Show with the Name, the numbered Tag
                                            ' and the Text just set, so all three must already
                                            ' hold their final values at this point.
                                            CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                            .BringToFront()
                                            ' Show is modeless, so the loop continues at once and
                                            ' the next item of ViewerParam() opens another window
                                            ' on top of this one.
                                            .Show()
                                            ' Set after Show. ToolPanelViewType.None hides the
                                            ' viewer's side panel in the new window.
                                            .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                        End With
                                    Next
                                Else
                                    ' Handles a click on any object other than P_VEN_NAME in an M3
                                    ' report. It uses the same _M3 to _D5 path, but which item
                                    ' keys are filled depends on the P_TYPE text of the row.
                                    IncNum += 1
                                    For Each Ar In ViewerParam()
                                        Dim F As New CrystalView
                                        With F
                                            .MdiParent = CustomClass.F
                                            .Text = Me.Text.Replace("Summary", "Detail")
                                            .Name = Me.Name
                                            .Tag = .Text & IncNum
                                            .RepPath = RepPath.ToString.Replace("_M3", "_D5")
                                            .RepParTemp = Ar.Key
                                            ' P_TYPE is compared, after trimming, with the exact
                                            ' and case-sensitive text "Item". On a match the item
                                            ' goes into P19/P20. Any other text, including an
                                            ' empty one, sends the item into P21/P22 instead.
                                            ' P11/P12 get P_VEN in both arms.
                                            If (SectionObjects(ObjectNames.IndexOf("P_TYPE")).Text.Trim = "Item") Then
                                                For I = 0 To Ar.Key.Count - 1
                                                    If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                                    ElseIf Ar.Key(I) = "P19" Or Ar.Key(I) = "P20" Then
                                                        ' The ElseIf means a key already matched as P11 or
                                                        ' P12 is never also tested for the item pair. The
                                                        ' item keys are read from P_ITE in the same clicked
                                                        ' row.
                                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                                    End If
                                                Next
                                            Else
                                                For I = 0 To Ar.Key.Count - 1
                                                    If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                                    ElseIf Ar.Key(I) = "P21" Or Ar.Key(I) = "P22" Then
                                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                                    End If
                                                Next
                                            End If

                                            .Value = Ar.Value
                                            CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                            .BringToFront()
                                            .Show()
                                            .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                        End With
                                    Next
                                End If
                            Else
                                ' Handles summary layouts other than M3, for example M1 or M2.
                                ' IncNum rises once, and every "_M" in the path turns into "_D",
                                ' so M001D002_M2.RPT opens M001D002_D2.RPT.
                                IncNum += 1
                                For Each Ar In ViewerParam()
                                    Dim F As New CrystalView
                                    With F
                                        .MdiParent = CustomClass.F
                                        .Text = Me.Text.Replace("Summary", "Detail")
                                        .Name = Me.Name
                                        .Tag = .Text & IncNum
                                        ' String.Replace acts on the entire path, so every "_M"
                                        ' anywhere in it is rewritten, not only the one in the
                                        ' file name.
                                        .RepPath = RepPath.ToString.Replace("_M", "_D")
                                        .RepParTemp = Ar.Key
                                        For I = 0 To Ar.Key.Count - 1
                                            If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                                ' Only P11/P12 change. Every other key passes to the
                                                ' detail window with the value it has in the item
                                                ' returned by ViewerParam().
                                                Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                            End If
                                        Next
                                        .Value = Ar.Value
                                        CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                        .BringToFront()
                                        .Show()
                                        .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                    End With
                                Next
                            End If
                        ElseIf Me.Name = "M001D004" Then
                            ' Here IncNum rises inside the loop, once per parameter set. Two sets
                            ' from ViewerParam() would therefore give Tags ending in consecutive
                            ' numbers.
                            For Each Ar In ViewerParam()
                                IncNum += 1
                                Dim F As New CrystalView
                                With F
                                    .MdiParent = CustomClass.F
                                    .Text = Me.Text.Replace("Summary", "Detail")
                                    .Name = Me.Name
                                    .Tag = .Text & IncNum
                                    ' This report has no M3 branch: any "_M" path is swapped
                                    ' straight to "_D".
                                    .RepPath = RepPath.ToString.Replace("_M", "_D")
                                    .RepParTemp = Ar.Key
                                    For I = 0 To Ar.Key.Count - 1
                                        If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                        End If
                                    Next
                                    .Value = Ar.Value
                                    CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                    .BringToFront()
                                    .Show()
                                    .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                End With
                            Next
                        ElseIf Me.Name = "M001D005" Then

                            ' Follows the same steps as the M001D004 branch, with the same keys
                            ' and the same object. The two differ only in the path and title they
                            ' start from.
                            For Each Ar In ViewerParam()
                                IncNum += 1
                                Dim F As New CrystalView
                                With F
                                    .MdiParent = CustomClass.F
                                    .Text = Me.Text.Replace("Summary", "Detail")
                                    .Name = Me.Name
                                    .Tag = .Text & IncNum
                                    .RepPath = RepPath.ToString.Replace("_M", "_D")
                                    .RepParTemp = Ar.Key
                                    For I = 0 To Ar.Key.Count - 1
                                        If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                        End If
                                    Next

                                    .Value = Ar.Value
                                    CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                    .BringToFront()
                                    .Show()
                                    .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                End With
                            Next
                        End If
                    Else
                        ' Detail paths of the three reports, meaning paths without "_M", end here.
                        ' The row's P_MODULE and P_ID go to DoubleClick_AP, so every detail layout
                        ' of these reports needs both objects under exactly those names.
                        Call DoubleClick_AP(SectionObjects(ObjectNames.IndexOf("P_MODULE")).Text.Trim, SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                    End If

                ' This case reads IncNum without raising it. Its Tags therefore carry whatever
                ' number the last increment in the class left behind.
                Case "M001D003" 'AP PAYMENT DETAIL
                    If RepPath.ToString.Contains("_M") Then
                        For Each Ar In ViewerParam()
                            Dim F As New CrystalView
                            With F
                                .MdiParent = CustomClass.F
                                .Text = Me.Text.Replace("Summary", "Detail")
                                .Name = Me.Name
                                .Tag = .Text & IncNum
                                ' Example: ...\M001D003_M1.RPT becomes ...\M001D003_D1.RPT.
                                .RepPath = RepPath.ToString.Replace("_M", "_D")
                                .RepParTemp = Ar.Key
                                ' A P_TYPE of "Item" routes P_ITE into P19/P20, and any other text
                                ' routes it into P21/P22. No vendor key is touched in this report.
                                If (SectionObjects(ObjectNames.IndexOf("P_TYPE")).Text.Trim = "Item") Then
                                    For I = 0 To Ar.Key.Count - 1
                                        If Ar.Key(I) = "P19" Or Ar.Key(I) = "P20" Then
                                            Ar.Value(I) = SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim
                                        End If
                                    Next
                                Else
                                    For I = 0 To Ar.Key.Count - 1
                                        If Ar.Key(I) = "P21" Or Ar.Key(I) = "P22" Then
                                            Ar.Value(I) = SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim
                                        End If
                                    Next
                                End If
                                .Value = Ar.Value
                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                .BringToFront()
                                .Show()
                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                            End With
                        Next
                    Else
                        Call DoubleClick_AP(SectionObjects(ObjectNames.IndexOf("P_MODULE")).Text.Trim, SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                    End If
                ' Like M001D003, this case reads IncNum without raising it.
                Case "M001D006"
                    'AP INVOICE GROUP BY REFERENCE
                    If RepPath.ToString.Contains("_M") Then
                        For Each Ar In ViewerParam()
                            Dim F As New CrystalView
                            With F
                                .MdiParent = CustomClass.F
                                .Text = Me.Text.Replace("Summary", "Detail")
                                .Name = Me.Name
                                .Tag = .Text & IncNum
                                .RepPath = RepPath.ToString.Replace("_M", "_D")
                                .RepParTemp = Ar.Key
                                For I = 0 To Ar.Key.Count - 1
                                    ' This report uses P9/P10 for the vendor rather than P11/P12.
                                    ' Each key number only has meaning within the parameter list
                                    ' of its own report.
                                    If Ar.Key(I) = "P9" Or Ar.Key(I) = "P10" Then
                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                    End If

                                Next
                                .Value = Ar.Value
                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                .BringToFront()
                                .Show()
                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                            End With
                        Next
                    Else
                        ' Each inner IndexOf picks the plain object name when it exists and
                        ' otherwise the name with a _1 suffix. Example: with objects P_MODULE_1
                        ' and P_ID, IndexOf("P_MODULE") is -1, so P_MODULE_1 is read, while P_ID
                        ' is read under its own name. If neither name exists, the outer IndexOf is
                        ' still -1.
                        Call DoubleClick_AP(SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_MODULE") = -1, "P_MODULE_1", "P_MODULE"))).Text.Trim, SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_ID") = -1, "P_ID_1", "P_ID"))).Text.Trim)

                    End If

                Case "M001D007"
                    ' The module code is fixed as "AP-PY". Only the ID comes from the row, with
                    ' the same P_ID/P_ID_1 fallback.
                    Call DoubleClick_AP("AP-PY", SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_ID") = -1, "P_ID_1", "P_ID"))).Text.Trim)
                    'AP PAID DOWN
                Case "M001D008"
                    ' Uses the fixed code "MT-VEN" with the row's ID, which is read from P_ID or
                    ' P_ID_1.
                    Call DoubleClick_AP("MT-VEN", SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_ID") = -1, "P_ID_1", "P_ID"))).Text.Trim)
                Case "M001D009"
                    ' Uses the fixed code "AP-RF". There is no P_ID_1 fallback here, so the layout
                    ' must contain P_ID itself.
                    Call DoubleClick_AP("AP-RF", SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                Case "M002D001" 'AR SUMMARY
                    ' This case has no RepPath test. Both values use the _1 fallback, and they go
                    ' to DoubleClick_AR rather than DoubleClick_AP.
                    Call DoubleClick_AR(SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_MODULE") = -1, "P_MODULE_1", "P_MODULE"))).Text.Trim, SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_ID") = -1, "P_ID_1", "P_ID"))).Text.Trim)
                ' Six AR reports share one summary test. The nested Select below repeats the name
                ' test to choose each report's keys and objects. A path without "_M" sends all six
                ' reports to DoubleClick_AR at the end of this case.
                Case "M002D002", "M002D003", "M002D004", "M002D005", "M002D006", "M002D007"
                    If RepPath.ToString.Contains("_M") Then

                        Select Case Me.Name
                            Case "M002D002"
                                ' M002D002 has the same three-way split as M001D002: M3 with
                                ' P_VEN_NAME, M3 with any other object, and other layouts. It uses
                                ' the same P11/P12 pair, but puts the item into P23/P24 or
                                ' P25/P26.
                                If RepPath.ToString.Contains("_M3") Then
                                    ' A click on P_VEN_NAME fills P11/P12 from P_VEN_GRO. Any
                                    ' other object in the row falls to the P_TYPE-driven arm
                                    ' below.
                                    If e.ObjectInfo.Name = "P_VEN_NAME" Then
                                        IncNum += 1

                                        For Each Ar In ViewerParam()
                                            Dim F As New CrystalView
                                            With F
                                                .MdiParent = CustomClass.F
                                                .Text = Me.Text.Replace("Summary", "Detail")
                                                .Name = Me.Name
                                                .Tag = .Text & IncNum
                                                ' Example: ...\M002D002_M3.RPT becomes
                                                ' ...\M002D002_D5.RPT. Only this exact text changes.
                                                .RepPath = RepPath.ToString.Replace("_M3", "_D5")
                                                .RepParTemp = Ar.Key
                                                For I = 0 To Ar.Key.Count - 1
                                                    If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN_GRO")).Text.Trim)
                                                    End If
                                                Next
                                                .Value = Ar.Value
                                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                                .BringToFront()
                                                .Show()
                                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                            End With
                                        Next
                                    Else
                                        IncNum += 1
                                        For Each Ar In ViewerParam()
                                            Dim F As New CrystalView
                                            With F
                                                .MdiParent = CustomClass.F
                                                .Text = Me.Text.Replace("Summary", "Detail")
                                                .Name = Me.Name
                                                .Tag = .Text & IncNum
                                                .RepPath = RepPath.ToString.Replace("_M3", "_D5")
                                                .RepParTemp = Ar.Key
                                                ' An exact "Item" puts the item into P23/P24.
                                                ' Anything else puts it into P25/P26. P11/P12 take
                                                ' P_VEN in both arms.
                                                If (SectionObjects(ObjectNames.IndexOf("P_TYPE")).Text.Trim = "Item") Then
                                                    For I = 0 To Ar.Key.Count - 1
                                                        If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                                        ElseIf Ar.Key(I) = "P23" Or Ar.Key(I) = "P24" Then
                                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                                        End If
                                                    Next
                                                Else
                                                    For I = 0 To Ar.Key.Count - 1
                                                        If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                                        ElseIf Ar.Key(I) = "P25" Or Ar.Key(I) = "P26" Then
                                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                                        End If
                                                    Next
                                                End If

                                                .Value = Ar.Value
                                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                                .BringToFront()
                                                .Show()
                                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                            End With
                                        Next
                                    End If
                                Else
                                    ' Handles non-M3 summaries. The whole-path "_M" to "_D" swap
                                    ' applies, and only the vendor pair is set.
                                    IncNum += 1

                                    For Each Ar In ViewerParam()
                                        Dim F As New CrystalView
                                        With F
                                            .MdiParent = CustomClass.F
                                            .Text = Me.Text.Replace("Summary", "Detail")
                                            .Name = Me.Name
                                            .Tag = .Text & IncNum
                                            .RepPath = RepPath.ToString.Replace("_M", "_D")
                                            .RepParTemp = Ar.Key
                                            For I = 0 To Ar.Key.Count - 1
                                                If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                                End If
                                            Next
                                            .Value = Ar.Value
                                            CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                            .BringToFront()
                                            .Show()
                                            .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                        End With
                                    Next
                                End If

                            ' Mirrors the M002D002 layout logic, but the P_VEN and P_VEN_GRO
                            ' values go into P15/P16 instead of P11/P12. The item pairs P23/P24
                            ' and P25/P26 are the same.
                            Case "M002D003" 'AR BY CUSTOMER GROUP
                                If RepPath.ToString.Contains("_M3") Then
                                    If e.ObjectInfo.Name = "P_VEN_NAME" Then
                                        IncNum += 1

                                        For Each Ar In ViewerParam()
                                            Dim F As New CrystalView
                                            With F
                                                .MdiParent = CustomClass.F
                                                .Text = Me.Text.Replace("Summary", "Detail")
                                                .Name = Me.Name
                                                .Tag = .Text & IncNum
                                                .RepPath = RepPath.ToString.Replace("_M3", "_D5")
                                                .RepParTemp = Ar.Key
                                                For I = 0 To Ar.Key.Count - 1
                                                    ' Only P15/P16 change on a P_VEN_NAME click. Every
                                                    ' other key reaches the new window unchanged.
                                                    If Ar.Key(I) = "P15" Or Ar.Key(I) = "P16" Then
                                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN_GRO")).Text.Trim)
                                                    End If
                                                Next
                                                .Value = Ar.Value
                                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                                .BringToFront()
                                                .Show()
                                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                            End With
                                        Next
                                    Else
                                        IncNum += 1
                                        For Each Ar In ViewerParam()
                                            Dim F As New CrystalView
                                            With F
                                                .MdiParent = CustomClass.F
                                                .Text = Me.Text.Replace("Summary", "Detail")
                                                .Name = Me.Name
                                                .Tag = .Text & IncNum
                                                .RepPath = RepPath.ToString.Replace("_M3", "_D5")
                                                .RepParTemp = Ar.Key
                                                ' The P_TYPE test decides the item pair exactly as
                                                ' in M002D002. The vendor value lands in P15/P16 in
                                                ' both arms.
                                                If (SectionObjects(ObjectNames.IndexOf("P_TYPE")).Text.Trim = "Item") Then
                                                    For I = 0 To Ar.Key.Count - 1
                                                        If Ar.Key(I) = "P15" Or Ar.Key(I) = "P16" Then
                                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                                        ElseIf Ar.Key(I) = "P23" Or Ar.Key(I) = "P24" Then
                                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                                        End If
                                                    Next
                                                Else
                                                    For I = 0 To Ar.Key.Count - 1
                                                        If Ar.Key(I) = "P15" Or Ar.Key(I) = "P16" Then
                                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                                        ElseIf Ar.Key(I) = "P25" Or Ar.Key(I) = "P26" Then
                                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                                        End If
                                                    Next
                                                End If

                                                .Value = Ar.Value
                                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                                .BringToFront()
                                                .Show()
                                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                            End With
                                        Next
                                    End If
                                Else
                                    ' Handles the general summary path for this report. IncNum
                                    ' rises once before the loop, and P15/P16 take P_VEN.
                                    IncNum += 1

                                    For Each Ar In ViewerParam()
                                        Dim F As New CrystalView
                                        With F
                                            .MdiParent = CustomClass.F
                                            .Text = Me.Text.Replace("Summary", "Detail")
                                            .Name = Me.Name
                                            .Tag = .Text & IncNum
                                            .RepPath = RepPath.ToString.Replace("_M", "_D")
                                            .RepParTemp = Ar.Key
                                            For I = 0 To Ar.Key.Count - 1
                                                If Ar.Key(I) = "P15" Or Ar.Key(I) = "P16" Then
                                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                                End If
                                            Next
                                            .Value = Ar.Value
                                            CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                            .BringToFront()
                                            .Show()
                                            .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                        End With
                                    Next
                                End If

                            ' The inner "_M" test repeats the condition the outer If already met.
                            ' In this branch P19/P20 take the row's P_LOC, and P32 is forced to 0.
                            ' IncNum is read but not raised.
                            Case "M002D004"
                                If RepPath.ToString.Contains("_M") Then
                                    For Each Ar In ViewerParam()
                                        Dim F As New CrystalView
                                        With F
                                            .MdiParent = CustomClass.F
                                            .Text = Me.Text.Replace("Summary", "Detail")
                                            .Name = Me.Name
                                            .Tag = .Text & IncNum
                                            .RepPath = RepPath.ToString.Replace("_M", "_D")
                                            .RepParTemp = Ar.Key
                                            For I = 0 To Ar.Key.Count - 1
                                                If Ar.Key(I) = "P19" Or Ar.Key(I) = "P20" Then
                                                    ' The location is read from P_LOC, not P_LOC_1. The
                                                    ' clicked object's own name plays no part in this
                                                    ' report.
                                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC")).Text.Trim)
                                                End If
                                                ' This is a separate If rather than an ElseIf, but
                                                ' one key cannot match both tests, so the outcome is
                                                ' the same. P32 receives the integer 0, where
                                                ' several other branches write the string "0".
                                                If Ar.Key(I) = "P32" Then
                                                    Ar.Value(I) = 0

                                                End If
                                            Next
                                            .Value = Ar.Value
                                            CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                            .BringToFront()
                                            .Show()
                                            .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                        End With
                                    Next
                                Else
                                    Call DoubleClick_AP(SectionObjects(ObjectNames.IndexOf("P_MODULE")).Text.Trim, SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                                End If
                            ' Fills only item keys, chosen by P_TYPE, and reads IncNum without
                            ' raising it.
                            Case "M002D005"
                                If RepPath.ToString.Contains("_M") Then
                                    For Each Ar In ViewerParam()
                                        Dim F As New CrystalView
                                        With F
                                            .MdiParent = CustomClass.F
                                            .Text = Me.Text.Replace("Summary", "Detail")
                                            .Name = Me.Name
                                            .Tag = .Text & IncNum
                                            .RepPath = RepPath.ToString.Replace("_M", "_D")
                                            .RepParTemp = Ar.Key
                                            ' P23/P24 take P_ITE, and P32 is zeroed, only when
                                            ' P_TYPE is "Item". The other arm fills P25/P26 and
                                            ' leaves P32 as it came from ViewerParam().
                                            If (SectionObjects(ObjectNames.IndexOf("P_TYPE")).Text.Trim = "Item") Then
                                                For I = 0 To Ar.Key.Count - 1
                                                    If Ar.Key(I) = "P23" Or Ar.Key(I) = "P24" Then
                                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                                    End If
                                                    If Ar.Key(I) = "P32" Then
                                                        Ar.Value(I) = 0

                                                    End If
                                                Next
                                            Else
                                                For I = 0 To Ar.Key.Count - 1
                                                    If Ar.Key(I) = "P25" Or Ar.Key(I) = "P26" Then
                                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                                    End If
                                                Next
                                            End If
                                            .Value = Ar.Value
                                            CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                            .BringToFront()
                                            .Show()
                                            .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                        End With
                                    Next
                                Else
                                    Call DoubleClick_AP(SectionObjects(ObjectNames.IndexOf("P_MODULE")).Text.Trim, SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                                End If
                            ' There is no RepPath test inside this case; it relies on the outer
                            ' "_M" check. IncNum rises once per parameter set, and P11/P12 take
                            ' the row's P_VEN.
                            Case "M002D006"

                                For Each Ar In ViewerParam()
                                    IncNum += 1
                                    Dim F As New CrystalView
                                    With F
                                        .MdiParent = CustomClass.F
                                        .Text = Me.Text.Replace("Summary", "Detail")
                                        .Name = Me.Name
                                        .Tag = .Text & IncNum
                                        .RepPath = RepPath.ToString.Replace("_M", "_D")
                                        .RepParTemp = Ar.Key
                                        For I = 0 To Ar.Key.Count - 1
                                            If Ar.Key(I) = "P11" Or Ar.Key(I) = "P12" Then
                                                Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                            End If
                                        Next

                                        .Value = Ar.Value
                                        CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                        .BringToFront()
                                        .Show()
                                        .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                    End With
                                Next
                            ' Same flow as M002D006, but the vendor goes into P9/P10.
                            Case "M002D007"

                                For Each Ar In ViewerParam()
                                    IncNum += 1
                                    Dim F As New CrystalView
                                    With F
                                        .MdiParent = CustomClass.F
                                        .Text = Me.Text.Replace("Summary", "Detail")
                                        .Name = Me.Name
                                        .Tag = .Text & IncNum
                                        .RepPath = RepPath.ToString.Replace("_M", "_D")
                                        .RepParTemp = Ar.Key
                                        For I = 0 To Ar.Key.Count - 1
                                            If Ar.Key(I) = "P9" Or Ar.Key(I) = "P10" Then
                                                Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_VEN")).Text.Trim)
                                            End If

                                        Next

                                        .Value = Ar.Value
                                        CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                        .BringToFront()
                                        .Show()
                                        .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                    End With
                                Next


                        End Select

                    Else
                        ' Detail paths of all six reports land here. They pass P_MODULE and P_ID
                        ' to DoubleClick_AR without the _1 fallback.
                        Call DoubleClick_AR(SectionObjects(ObjectNames.IndexOf("P_MODULE")).Text.Trim, SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                    End If
                ' There is no RepPath test: every double click in this report shows the AR_PY form
                ' for the clicked row.
                Case "M002D008"
                    'AR PAID DOWN
                    Dim Child As Form = GetChild("AR_PY", "AR_PY")
                    ' GetChild is asked for an existing "AR_PY" child. Nothing means none was
                    ' found, and a new Lib2.AR_PY is created; otherwise the found Form is reused.
                    ' Assigning a Form to this typed variable is an implicit narrowing conversion,
                    ' which compiles only with Option Strict Off and throws at run time if the
                    ' object is of another type.
                    Dim F As Lib2.AR_PY = Nothing
                    If IsNothing(Child) Then
                        F = New Lib2.AR_PY
                    Else
                        F = Child
                    End If
                    With F
                        ' MdiParent is assigned to the reused form as well, which places it inside
                        ' CustomClass.F again.
                        .MdiParent = CustomClass.F
                        .BringToFront()
                        .Show()
                        ' Runs after Show, so a reused form that was minimized or maximized comes
                        ' back at normal size.
                        .WindowState = FormWindowState.Normal
                        ' ARR_INDEX(21) receives the INDEX_NUM result for a fixed table name, the
                        ' row's ID from P_ID or P_ID_1, and an empty third argument. This happens
                        ' right before PerformClick on B_N, and the two lines keep that order.
                        ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_ID") = -1, "P_ID_1", "P_ID"))).Text.Trim, "")
                        .B_N.PerformClick()
                    End With
                ' The summary path opens the _D layout. A detail path passes the module code and
                ' ID to DoubleClick_AR, both with the _1 fallback.
                Case "M002D009"
                    'AR RECEIVE DETAIL
                    If RepPath.ToString.Contains("_M") Then
                        For Each Ar In ViewerParam()
                            Dim F As New CrystalView
                            With F
                                .MdiParent = CustomClass.F
                                .Text = Me.Text.Replace("Summary", "Detail")
                                .Name = Me.Name
                                .Tag = .Text & IncNum
                                .RepPath = RepPath.ToString.Replace("_M", "_D")
                                .RepParTemp = Ar.Key
                                For I = 0 To Ar.Key.Count - 1
                                    ' In this report P7/P8 take the row's P_ID rather than a
                                    ' vendor or an item.
                                    If Ar.Key(I) = "P7" Or Ar.Key(I) = "P8" Then
                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                                    End If
                                    ' Mod_T is read again for every key, but its value does not
                                    ' change within the loop.
                                    Dim Mod_T As String = (SectionObjects(ObjectNames.IndexOf("P_MODULE")).Text.Trim)
                                    ' Exactly one of P27, P28 and P29 keeps its incoming value,
                                    ' chosen by the module code. AR-IN zeroes P28 and P29 and
                                    ' keeps P27. AR-RET keeps P28, and AR-CN keeps P29. Any other
                                    ' code leaves all three unchanged. The zero is written as the
                                    ' string "0".
                                    Select Case Mod_T
                                        Case "AR-IN"
                                            If Ar.Key(I) = "P28" Or Ar.Key(I) = "P29" Then
                                                Ar.Value(I) = "0"
                                            End If
                                        Case "AR-RET"
                                            If Ar.Key(I) = "P27" Or Ar.Key(I) = "P29" Then
                                                Ar.Value(I) = "0"
                                            End If
                                        Case "AR-CN"
                                            If Ar.Key(I) = "P27" Or Ar.Key(I) = "P28" Then
                                                Ar.Value(I) = "0"
                                            End If
                                    End Select

                                Next

                                .Value = Ar.Value
                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                .BringToFront()
                                .Show()
                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                            End With
                        Next
                    Else
                        ' Both the module code and the ID use the _1 fallback here, unlike the
                        ' Else branch of the six-report case above.
                        Call DoubleClick_AR(SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_MODULE") = -1, "P_MODULE_1", "P_MODULE"))).Text.Trim, SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_ID") = -1, "P_ID_1", "P_ID"))).Text.Trim)
                    End If
                Case "M002D017"
                    ' Uses the fixed code "MT-CUS" with the row's ID, read from P_ID or P_ID_1.
                    Call DoubleClick_AR("MT-CUS", SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_ID") = -1, "P_ID_1", "P_ID"))).Text.Trim)
                Case "M002D018"
                    ' Uses the fixed code "AR-RF", and P_ID must exist under exactly that name.
                    Call DoubleClick_AR("AR-RF", SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)

                ' The two inventory reports share every step of this case, including the path
                ' rewrite that makes both of them open one detail file.
                Case "M003D001", "M003D002" 'INVENTORY MOVEMENT LOT DETAIL, INVENTORY MOVEMENT DETAIL
                    If RepPath.ToString.Contains("_M") Then
                        ' A click on P_LOC_NAME filters by location alone, reading P_LOC_1. Any
                        ' other object filters by location from P_LOC and by item from P_ITE into
                        ' P8/P9.
                        If e.ObjectInfo.Name = "P_LOC_NAME" Then
                            For Each Ar In ViewerParam()
                                Dim F As New CrystalView
                                With F
                                    .MdiParent = CustomClass.F
                                    .Text = Me.Text.Replace("Summary", "Detail")
                                    .Name = Me.Name
                                    .Tag = .Text & IncNum
                                    ' Two replacements run in order. First every "_M" becomes
                                    ' "_D", then the M003D002 detail name is mapped to the
                                    ' M003D001 one. Example: ...\M003D002_M1.RPT becomes
                                    ' ...\M003D002_D1.RPT and then ...\M003D001_D1.RPT. By
                                    ' contrast, M003D002_M2.RPT would become M003D002_D2.RPT and
                                    ' stay there.
                                    .RepPath = RepPath.ToString.Replace("_M", "_D").Replace("M003D002_D1", "M003D001_D1")
                                    .RepParTemp = Ar.Key
                                    For I = 0 To Ar.Key.Count - 1
                                        Select Case Ar.Key(I)
                                            Case "P4", "P5"

                                                ' Only the location pair changes on this path, and
                                                ' it is read from P_LOC_1 rather than P_LOC.
                                                Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC_1")).Text.Trim)
                                        End Select
                                    Next
                                    .Value = Ar.Value
                                    CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                    .BringToFront()
                                    .Show()
                                    .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                End With
                            Next
                        Else
                            For Each Ar In ViewerParam()
                                Dim F As New CrystalView
                                With F
                                    .MdiParent = CustomClass.F
                                    .Text = Me.Text.Replace("Summary", "Detail")
                                    .Name = Me.Name
                                    .Tag = .Text & IncNum
                                    .RepPath = RepPath.ToString.Replace("_M", "_D").Replace("M003D002_D1", "M003D001_D1")
                                    .RepParTemp = Ar.Key
                                    For I = 0 To Ar.Key.Count - 1
                                        Select Case Ar.Key(I)
                                            Case "P4", "P5"

                                                ' On this path the location is read from the plain
                                                ' P_LOC object, and the item from P_ITE just below.
                                                Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC")).Text.Trim)
                                            Case "P8", "P9"

                                                Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)

                                        End Select
                                    Next
                                    .Value = Ar.Value
                                    CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                    .BringToFront()
                                    .Show()
                                    .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                End With
                            Next
                        End If
                    Else
                        ' Detail paths pass the module code and the ID to DoubleClick_IC, both
                        ' with the _1 fallback.
                        Call DoubleClick_IC(SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_MODULE") = -1, "P_MODULE_1", "P_MODULE"))).Text.Trim, SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_ID") = -1, "P_ID_1", "P_ID"))).Text.Trim)

                    End If
                ' There is no RepPath test. Every click opens a viewer named M003D001 with a fixed
                ' title, whatever layout this window shows. The clicked object decides the
                ' filters: P_LOC_NAME gives location only, P_ITE_NAME gives location and item, and
                ' anything else uses the current file name to choose between the batch and
                ' non-batch detail files.
                Case "M003D003"
                    If e.ObjectInfo.Name = "P_LOC_NAME" Then
                        ' M003D001
                        Dim RepPathSplit As String() = RepPath.Split("\")
                        For Each Ar In ViewerParam()
                            Dim F As New CrystalView
                            With F
                                .MdiParent = CustomClass.F
                                ' The title is fixed rather than derived from Me.Text. The Tag is
                                ' built from it and IncNum, and IncNum is not raised in this case.
                                .Text = "Inventory Movement Detail by Location"
                                .Name = "M003D001"
                                .Tag = .Text & IncNum
                                ' The last element of RepPathSplit is the file name after the
                                ' final backslash, and Replace swaps every occurrence of that name
                                ' in the path. Example: ...\Reports\M003D003_M1.RPT yields
                                ' M003D003_M1.RPT, so the path becomes
                                ' ...\Reports\M003D001_D1.RPT. A path with no backslash splits
                                ' into one element, the whole path, so the result is just
                                ' M003D001_D1.RPT.
                                .RepPath = RepPath.Replace(RepPathSplit(RepPathSplit.Length - 1), "M003D001_D1.RPT")
                                .RepParTemp = Ar.Key
                                For I = 0 To Ar.Key.Count - 1
                                    Select Case Ar.Key(I)
                                        Case "P1"
                                            ' P1 and P6 become "All", and P2 and P3 become Now(),
                                            ' replacing whatever values the summary was run with.
                                            Ar.Value(I) = "All"
                                        Case "P2", "P3"
                                            ' Now() includes the time of day. Both keys of the
                                            ' pair receive it.
                                            Ar.Value(I) = Now()
                                        Case "P4", "P5"

                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC_1")).Text.Trim)
                                        Case "P6"
                                            Ar.Value(I) = "All"

                                    End Select
                                Next
                                ' Keys P7 to P18 are appended after whatever keys ViewerParam()
                                ' supplied. Each key is paired by position with the value added
                                ' right after it, so Key.Add and Value.Add must stay in step or
                                ' later keys would receive the wrong values. The key loop above
                                ' has already finished, so it never sees these entries.
                                Ar.Key.Add("P7")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P8")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P9")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P10")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P11")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P12")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P13")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P14")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P15")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P16")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P17")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P18")
                                ' P18 is the only appended entry that gets "0" instead of "All".
                                Ar.Value.Add("0")
                                .Value = Ar.Value
                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                .BringToFront()
                                .Show()
                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                            End With
                        Next
                    ElseIf e.ObjectInfo.Name = "P_ITE_NAME" Then
                        'M003D001
                        Dim RepPathSplit As String() = RepPath.Split("\")
                        ' The item arm repeats the location arm's first steps: same fixed Name,
                        ' title and target file, with P4/P5 taken from P_LOC_1.
                        For Each Ar In ViewerParam()
                            Dim F As New CrystalView
                            With F
                                .MdiParent = CustomClass.F
                                .Text = "Inventory Movement Detail by Location"
                                .Name = "M003D001"
                                .Tag = .Text & IncNum
                                .RepPath = RepPath.Replace(RepPathSplit(RepPathSplit.Length - 1), "M003D001_D1.RPT")
                                .RepParTemp = Ar.Key
                                For I = 0 To Ar.Key.Count - 1
                                    Select Case Ar.Key(I)
                                        Case "P1"
                                            Ar.Value(I) = "All"
                                        Case "P2", "P3"
                                            Ar.Value(I) = Now()
                                        Case "P4", "P5"

                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC_1")).Text.Trim)
                                        Case "P6"
                                            Ar.Value(I) = "All"

                                    End Select
                                Next
                                Ar.Key.Add("P7")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P8")
                                ' P8 and P9 take the item from P_ITE_1 instead of "All". The rest
                                ' of the appended list matches the location arm.
                                Ar.Value.Add((SectionObjects(ObjectNames.IndexOf("P_ITE_1")).Text.Trim))
                                Ar.Key.Add("P9")
                                Ar.Value.Add((SectionObjects(ObjectNames.IndexOf("P_ITE_1")).Text.Trim))
                                Ar.Key.Add("P10")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P11")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P12")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P13")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P14")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P15")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P16")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P17")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P18")
                                Ar.Value.Add("0")
                                .Value = Ar.Value
                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                .BringToFront()
                                .Show()
                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                            End With
                        Next
                    Else
                        ' The file name of the current layout is computed the same way, by
                        ' splitting the path twice. The M3 and M4 layouts drill to
                        ' M003D001_D1_1.RPT, whose list carries two more appended keys, P19 and
                        ' P20.
                        Select Case (RepPath.Split("\")(RepPath.Split("\").Length - 1))
                            Case "M003D003_M3.RPT", "M003D003_M4.RPT"
                                'M003D001_D1_1
                                For Each Ar In ViewerParam()
                                    Dim F As New CrystalView
                                    With F
                                        .MdiParent = CustomClass.F
                                        .Text = "Inventory Movement Detail by Location"
                                        .Name = "M003D001"
                                        .Tag = .Text & IncNum
                                        ' Example: ...\M003D003_M4.RPT becomes
                                        ' ...\M003D001_D1_1.RPT.
                                        .RepPath = RepPath.Replace(RepPath.Split("\")(RepPath.Split("\").Length - 1), "M003D001_D1_1.RPT")
                                        .RepParTemp = Ar.Key
                                        For I = 0 To Ar.Key.Count - 1
                                            Select Case Ar.Key(I)
                                                Case "P1"
                                                    Ar.Value(I) = "All"
                                                Case "P2", "P3"
                                                    Ar.Value(I) = Now()
                                                Case "P4", "P5"

                                                    ' This path reads P_LOC and P_ITE without the _1
                                                    ' suffix that the two name-click arms use.
                                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC")).Text.Trim)
                                                Case "P6"
                                                    Ar.Value(I) = "All"

                                            End Select
                                        Next
                                        Ar.Key.Add("P7")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P8")
                                        Ar.Value.Add(SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                        Ar.Key.Add("P9")
                                        Ar.Value.Add(SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                        Ar.Key.Add("P10")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P11")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P12")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P13")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P14")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P15")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P16")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P17")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P18")
                                        ' P18 and P19 both take the row's P_BATCH, and P20 takes
                                        ' "0". This list is therefore two entries longer than the
                                        ' lists built for M003D001_D1.RPT.
                                        Ar.Value.Add((SectionObjects(ObjectNames.IndexOf("P_BATCH")).Text.Trim))

                                        Ar.Key.Add("P19")
                                        Ar.Value.Add((SectionObjects(ObjectNames.IndexOf("P_BATCH")).Text.Trim))
                                        Ar.Key.Add("P20")
                                        Ar.Value.Add("0")


                                        .Value = Ar.Value
                                        CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                        .BringToFront()
                                        .Show()
                                        .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                    End With
                                Next
                            ' Any other layout, for example M1 or M2, opens M003D001_D1.RPT with
                            ' location and item filters but no batch.
                            Case Else
                                For Each Ar In ViewerParam()
                                    Dim F As New CrystalView
                                    With F
                                        .MdiParent = CustomClass.F
                                        .Text = "Inventory Movement Detail by Location"
                                        .Name = "M003D001"
                                        .Tag = .Text & IncNum
                                        .RepPath = RepPath.Replace(RepPath.Split("\")(RepPath.Split("\").Length - 1), "M003D001_D1.RPT")
                                        .RepParTemp = Ar.Key
                                        For I = 0 To Ar.Key.Count - 1
                                            Select Case Ar.Key(I)
                                                Case "P1"
                                                    Ar.Value(I) = "All"
                                                Case "P2", "P3"
                                                    Ar.Value(I) = Now()
                                                Case "P4", "P5"

                                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC")).Text.Trim)
                                                Case "P6"
                                                    Ar.Value(I) = "All"

                                            End Select
                                        Next
                                        Ar.Key.Add("P7")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P8")
                                        Ar.Value.Add(SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                        Ar.Key.Add("P9")
                                        Ar.Value.Add(SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)
                                        Ar.Key.Add("P10")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P11")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P12")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P13")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P14")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P15")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P16")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P17")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P18")
                                        Ar.Value.Add("0")


                                        .Value = Ar.Value
                                        CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                        .BringToFront()
                                        .Show()
                                        .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                    End With
                                Next
                        End Select

                    End If

                ' Has the same shape as M003D003, with these differences: P1 to P3 and P6 keep
                ' their incoming values, P7 to P9 are never appended, and only P10 to P18 are
                ' added. For a P_LOC_NAME click, P7 to P9 therefore reach the new window exactly
                ' as ViewerParam() returned them.
                Case "M003D004"
                    If e.ObjectInfo.Name = "P_LOC_NAME" Then
                        ' M003D001

                        Dim RepPathSplit As String() = RepPath.Split("\")
                        For Each Ar In ViewerParam()
                            Dim F As New CrystalView
                            With F
                                .MdiParent = CustomClass.F
                                .Text = "Inventory Movement Detail by Location"
                                .Name = "M003D001"
                                .Tag = .Text & IncNum
                                .RepPath = RepPath.Replace(RepPathSplit(RepPathSplit.Length - 1), "M003D001_D1.RPT")
                                .RepParTemp = Ar.Key
                                For I = 0 To Ar.Key.Count - 1
                                    Select Case Ar.Key(I)
                                        Case "P4", "P5"
                                            ' Only P4/P5 are rewritten, using P_LOC_1. Dates and
                                            ' the other filters stay as they were in the summary.
                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC_1")).Text.Trim)
                                    End Select
                                Next
                                ' The appended run starts at P10 here, not P7, and ends with P18
                                ' set to "0".
                                Ar.Key.Add("P10")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P11")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P12")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P13")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P14")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P15")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P16")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P17")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P18")
                                Ar.Value.Add("0")

                                .Value = Ar.Value
                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                .BringToFront()
                                .Show()
                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                            End With
                        Next
                    ElseIf e.ObjectInfo.Name = "P_ITE_NAME" Then
                        ' The path is split before the loop and only its last element, the file
                        ' name, is used.
                        Dim RepPathSplit As String() = RepPath.Split("\")
                        ' M003D001
                        For Each Ar In ViewerParam()
                            Dim F As New CrystalView
                            With F
                                .MdiParent = CustomClass.F
                                .Text = "Inventory Movement Detail by Location"
                                .Name = "M003D001"
                                .Tag = .Text & IncNum
                                .RepPath = RepPath.Replace(RepPathSplit(RepPathSplit.Length - 1), "M003D001_D1.RPT")
                                .RepParTemp = Ar.Key
                                For I = 0 To Ar.Key.Count - 1
                                    Select Case Ar.Key(I)
                                        Case "P4", "P5"

                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC_1")).Text.Trim)
                                        Case "P8", "P9"

                                            ' The item comes from P_ITE_1, matching the P_LOC_1
                                            ' read just above.
                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE_1")).Text.Trim)

                                    End Select
                                Next
                                Ar.Key.Add("P10")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P11")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P12")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P13")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P14")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P15")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P16")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P17")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P18")
                                Ar.Value.Add("0")

                                .Value = Ar.Value
                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                .BringToFront()
                                .Show()
                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                            End With
                        Next
                    Else
                        Select Case (RepPath.Split("\")(RepPath.Split("\").Length - 1))
                            ' In this report the M4 and M5 layouts drill to the batch file, not M3
                            ' and M4 as in M003D003.
                            Case "M003D004_M4.RPT", "M003D004_M5.RPT"
                                'M003D001_D1_1
                                For Each Ar In ViewerParam()
                                    Dim F As New CrystalView
                                    With F
                                        .MdiParent = CustomClass.F
                                        .Text = "Inventory Movement Detail by Location"
                                        .Name = "M003D001"
                                        .Tag = .Text & IncNum
                                        ' Example: ...\M003D004_M5.RPT becomes
                                        ' ...\M003D001_D1_1.RPT.
                                        .RepPath = RepPath.Replace(RepPath.Split("\")(RepPath.Split("\").Length - 1), "M003D001_D1_1.RPT")
                                        .RepParTemp = Ar.Key
                                        For I = 0 To Ar.Key.Count - 1
                                            Select Case Ar.Key(I)
                                                Case "P4", "P5"

                                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC")).Text.Trim)
                                                Case "P8", "P9"

                                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)

                                            End Select
                                        Next
                                        Ar.Key.Add("P10")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P11")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P12")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P13")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P14")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P15")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P16")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P17")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P18")
                                        ' P18 and P19 take P_BATCH and P20 takes "0", as in the
                                        ' matching M003D003 branch.
                                        Ar.Value.Add((SectionObjects(ObjectNames.IndexOf("P_BATCH")).Text.Trim))

                                        Ar.Key.Add("P19")
                                        Ar.Value.Add((SectionObjects(ObjectNames.IndexOf("P_BATCH")).Text.Trim))
                                        Ar.Key.Add("P20")
                                        Ar.Value.Add("0")
                                        .Value = Ar.Value
                                        CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                        .BringToFront()
                                        .Show()
                                        .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                    End With
                                Next
                            ' All other layouts open M003D001_D1.RPT with location and item from
                            ' the plain P_LOC and P_ITE objects.
                            Case Else
                                For Each Ar In ViewerParam()
                                    Dim F As New CrystalView
                                    With F
                                        .MdiParent = CustomClass.F
                                        .Text = "Inventory Movement Detail by Location"
                                        .Name = "M003D001"
                                        .Tag = .Text & IncNum
                                        .RepPath = RepPath.Replace(RepPath.Split("\")(RepPath.Split("\").Length - 1), "M003D001_D1.RPT")
                                        .RepParTemp = Ar.Key
                                        For I = 0 To Ar.Key.Count - 1
                                            Select Case Ar.Key(I)
                                                Case "P4", "P5"

                                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_LOC")).Text.Trim)
                                                Case "P8", "P9"

                                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)

                                            End Select
                                        Next
                                        Ar.Key.Add("P10")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P11")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P12")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P13")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P14")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P15")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P16")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P17")
                                        Ar.Value.Add("All")
                                        Ar.Key.Add("P18")
                                        Ar.Value.Add("0")

                                        .Value = Ar.Value
                                        CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                        .BringToFront()
                                        .Show()
                                        .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                    End With
                                Next
                        End Select

                    End If
                Case "M003D005"
                    ' Uses the fixed code "MT-ITE", and the item text is read from P_ITE, not from
                    ' P_ID.
                    Call DoubleClick_IC("MT-ITE", SectionObjects(ObjectNames.IndexOf("P_ITE")).Text.Trim)

                ' A summary path opens the _D file with the account in P4/P5. In a detail path, a
                ' click on the account name opens another copy of the same report filtered to that
                ' account with a new IncNum. Any other object passes the row's P_ID to
                ' DoubleClick_GL with an empty module code.
                Case "M004D001"
                    'GL DETAIL
                    If RepPath.ToString.Contains("_M") Then
                        For Each Ar In ViewerParam()
                            Dim F As New CrystalView
                            With F
                                .MdiParent = CustomClass.F
                                .Text = Me.Text.Replace("Summary", "Detail")
                                .Name = Me.Name
                                .Tag = .Text & IncNum
                                .RepPath = RepPath.ToString.Replace("_M", "_D")
                                .RepParTemp = Ar.Key
                                For I = 0 To Ar.Key.Count - 1
                                    ' Both keys of the P4/P5 pair take the row's P_ACC.
                                    If Ar.Key(I) = "P4" Or Ar.Key(I) = "P5" Then
                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ACC")).Text.Trim)
                                    End If
                                Next
                                .Value = Ar.Value
                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                .BringToFront()
                                .Show()
                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                            End With
                        Next
                    Else
                        If e.ObjectInfo.Name = "P_ACC_NAME" Then
                            IncNum += 1
                            For Each Ar In ViewerParam()
                                Dim F As New CrystalView
                                With F
                                    .MdiParent = CustomClass.F
                                    ' Text and RepPath are reused as they are, so the new window
                                    ' shows the same detail layout narrowed to one account by
                                    ' P4/P5.
                                    .Text = Me.Text
                                    .Name = Me.Name
                                    .Tag = .Text & IncNum
                                    .RepPath = RepPath
                                    .RepParTemp = Ar.Key
                                    For I = 0 To Ar.Key.Count - 1
                                        If Ar.Key(I) = "P4" Or Ar.Key(I) = "P5" Then
                                            Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ACC")).Text.Trim)
                                        End If
                                    Next
                                    .Value = Ar.Value
                                    CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                    .BringToFront()
                                    .Show()
                                    .ReportViewer.ToolPanelView = ToolPanelViewType.None
                                End With
                            Next
                        Else
                            ' The module code passed is the empty string, and only P_ID comes from
                            ' the row.
                            Call DoubleClick_GL("", SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                        End If
                    End If
                ' Both income statement variants drill to the GL detail report. Name and title are
                ' set to those of M004D001, so a later click in that window is handled by the
                ' M004D001 case.
                Case "M005D001", "M005D007"
                    'INCOME STATEMENT, INCOME STATEMENT PREVIOUS YEAR: GL DETAIL
                    IncNum += 1
                    For Each Ar In ViewerParam()
                        Dim F As New CrystalView
                        With F
                            .MdiParent = CustomClass.F
                            .Text = "General Ledger Account Detail"
                            .Name = "M004D001"
                            .Tag = .Text & IncNum
                            ' Example: Name M005D007 with path ...\M005D007_M1.RPT gives
                            ' ...\M004D001_D1.RPT. If the path does not contain Name followed by
                            ' "_M1", Replace changes nothing and the same file loads again.
                            .RepPath = RepPath.Replace(Me.Name & "_M1", "M004D001_D1")
                            .RepParTemp = Ar.Key
                            For I = 0 To Ar.Key.Count - 1

                                If Ar.Key(I) = "P1" Then
                                    ' UCase makes the test case-insensitive: "All", "all" and
                                    ' "ALL" are kept, and any other P1 value becomes "AS OF".
                                    If UCase(Ar.Value(I)) <> "ALL" Then
                                        Ar.Value(I) = "AS OF"
                                    End If

                                ElseIf Ar.Key(I) = "P4" Or Ar.Key(I) = "P5" Then

                                    ' The account from P_ACC goes into both keys of the pair. The
                                    ' clicked object's name is not consulted in this case.
                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ACC")).Text.Trim)
                                ElseIf Ar.Key(I) = "P8" Then
                                    Ar.Value(I) = "All"
                                End If
                            Next
                            ' P9 to P15 are appended after the loop, all with "All". The loop
                            ' never reaches them because VB fixes a For loop's upper bound when
                            ' the loop starts.
                            Ar.Key.Add("P9")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P10")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P11")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P12")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P13")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P14")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P15")
                            Ar.Value.Add("All")
                            .Value = Ar.Value
                            CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                            .BringToFront()
                            .Show()
                            .ReportViewer.ToolPanelView = ToolPanelViewType.None
                        End With
                    Next

                ' Works like the case above, except that a clicked object named M followed by a
                ' month number resets the date keys to a point at the end of that month.
                Case "M005D002", "M005D008"
                    'GL DETAIL
                    IncNum += 1
                    For Each Ar In ViewerParam()
                        Dim F As New CrystalView
                        With F
                            .MdiParent = CustomClass.F
                            .Text = "General Ledger Account Detail"
                            .Name = "M004D001"
                            .Tag = .Text & IncNum
                            .RepPath = RepPath.Replace(Me.Name & "_M1", "M004D001_D1")
                            .RepParTemp = Ar.Key
                            For I = 0 To Ar.Key.Count - 1

                                ' A P1 other than ALL becomes "AS OF" here. For a month click it
                                ' is set again through the I - 2 write in the P3 arm.
                                If Ar.Key(I) = "P1" Then
                                    If UCase(Ar.Value(I)) <> "ALL" Then
                                        Ar.Value(I) = "AS OF"
                                    End If
                                ElseIf Ar.Key(I) = "P3" Then
                                    ' Every clicked object other than P_ACC_NAME is treated as a
                                    ' month column, so its name must be M followed by digits.
                                    If e.ObjectInfo.Name <> "P_ACC_NAME" Then
                                        ' Replace removes every M, then the implicit conversion to
                                        ' Integer parses the rest. Example: an object named M3
                                        ' gives 3. A name with other letters fails to convert, and
                                        ' the exception leaves through the empty Catch.
                                        Dim MN As Integer = e.ObjectInfo.Name.Replace("M", "")
                                        ' Compares P3's month with the clicked month. If they
                                        ' differ, P3 moves to the last day of the clicked month in
                                        ' P3's year: P3 in month 12 with a click on M2 gives day
                                        ' 28 or 29 of month 2, per DaysInMonth. If they match, P3
                                        ' keeps its own day.
                                        If Month(Ar.Value(I)) <> MN Then

                                            Ar.Value(I) = New DateTime(Year(Ar.Value(I)), MN, DateTime.DaysInMonth(Year(Ar.Value(I)), MN))
                                        End If
                                        ' These writes go by position: I - 2 and I - 1 are taken
                                        ' to be P1 and P2, so the key list must hold P1, P2 and P3
                                        ' next to each other in that order. P1 becomes "AS OF" and
                                        ' P2 copies the new P3 value.
                                        Ar.Value(I - 2) = "AS OF"
                                        Ar.Value(I - 1) = Ar.Value(I)
                                    End If
                                ElseIf Ar.Key(I) = "P4" Or Ar.Key(I) = "P5" Then
                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ACC")).Text.Trim)
                                ElseIf Ar.Key(I) = "P8" Then
                                    Ar.Value(I) = "All"
                                End If
                            Next

                            Ar.Key.Add("P9")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P10")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P11")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P12")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P13")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P14")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P15")
                            Ar.Value.Add("All")

                            .Value = Ar.Value
                            CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                            .BringToFront()
                            .Show()
                            .ReportViewer.ToolPanelView = ToolPanelViewType.None
                        End With
                    Next
                ' A click on P_PL or P_PL_NAME reopens the income statement as M005D004. Example:
                ' Name M005D010 with path ...\M005D010_M1.RPT gives ...\M005D004_M1.RPT, and for
                ' M005D004 itself the file name stays the same. Any other object opens the GL
                ' detail report with a date range.
                Case "M005D004", "M005D010"
                    If e.ObjectInfo.Name = "P_PL" Or e.ObjectInfo.Name = "P_PL_NAME" Then
                        IncNum += 1
                        For Each Ar In ViewerParam()
                            Dim F As New CrystalView
                            With F
                                .MdiParent = CustomClass.F
                                .Text = "Income Statement"
                                .Name = "M005D004"
                                .Tag = .Text & IncNum
                                .RepPath = RepPath.Replace(Me.Name & "_M1", "M005D004_M1")
                                .RepParTemp = Ar.Key
                                ' This arm has no key loop: Value is passed exactly as
                                ' ViewerParam() returned it.
                                .Value = Ar.Value
                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                .BringToFront()
                                .Show()
                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                            End With
                        Next
                    Else
                        ' The GL detail arm follows the M005D001 pattern with the same appended P9
                        ' to P15, but it writes a different text into P1.
                        IncNum += 1
                        For Each Ar In ViewerParam()
                            Dim F As New CrystalView
                            With F
                                .MdiParent = CustomClass.F
                                .Text = "General Ledger Account Detail"
                                .Name = "M004D001"
                                .Tag = .Text & IncNum
                                .RepPath = RepPath.Replace(Me.Name & "_M1", "M004D001_D1")
                                .RepParTemp = Ar.Key
                                For I = 0 To Ar.Key.Count - 1

                                    If Ar.Key(I) = "P1" Then
                                        If UCase(Ar.Value(I)) <> "ALL" Then
                                            ' A P1 other than ALL becomes "AS OF RANGE", whereas
                                            ' the M005D001 and M005D002 cases write "AS OF".
                                            Ar.Value(I) = "AS OF RANGE"
                                        End If
                                    ElseIf Ar.Key(I) = "P4" Or Ar.Key(I) = "P5" Then
                                        Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ACC")).Text.Trim)
                                    ElseIf Ar.Key(I) = "P8" Then
                                        Ar.Value(I) = "All"
                                    End If
                                Next

                                Ar.Key.Add("P9")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P10")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P11")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P12")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P13")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P14")
                                Ar.Value.Add("All")
                                Ar.Key.Add("P15")
                                Ar.Value.Add("All")


                                .Value = Ar.Value
                                CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                                .BringToFront()
                                .Show()
                                .ReportViewer.ToolPanelView = ToolPanelViewType.None
                            End With
                        Next
                    End If
                ' Rebuilds the P2 and P3 dates from the clicked month, or from the whole year,
                ' before setting P1 to "AS OF RANGE". The account goes into P4/P5 and the P9 to
                ' P15 entries are appended as in the other GL drills.
                Case "M005D005"
                    'GL DETAIL
                    IncNum += 1
                    For Each Ar In ViewerParam()
                        Dim F As New CrystalView
                        With F
                            .MdiParent = CustomClass.F
                            .Text = "General Ledger Account Detail"
                            .Name = "M004D001"
                            .Tag = .Text & IncNum
                            .RepPath = RepPath.Replace(Me.Name & "_M1", "M004D001_D1")
                            .RepParTemp = Ar.Key
                            For I = 0 To Ar.Key.Count - 1

                                If Ar.Key(I) = "P1" Then
                                    ' This arm writes I + 1 and I + 2, so P2 and P3 must directly
                                    ' follow P1 in the key list. An object that is neither the
                                    ' account name nor the total is treated as a month column.
                                    If e.ObjectInfo.Name <> "P_ACC_NAME" And e.ObjectInfo.Name <> "P_ACC_TOTAL" Then
                                        ' CInt parses what is left after removing every M.
                                        ' Example: M11 gives 11. Any non-numeric remainder throws
                                        ' and ends the handler.
                                        Dim MN As Integer = CInt(e.ObjectInfo.Name.Replace("M", ""))
                                        ' When the clicked month is P3's month, the range runs
                                        ' from day 1 of that month to P3's own day. Otherwise it
                                        ' covers the whole clicked month, from day 1 to
                                        ' DaysInMonth. Example: with P3 on day 15 of month 6, a
                                        ' click on M6 gives days 1 to 15, and a click on M4 gives
                                        ' days 1 to 30 of month 4. The year is always P3's.
                                        If MN = Month(Ar.Value(I + 2)) Then
                                            Ar.Value(I + 1) = New DateTime(Year(Ar.Value(I + 2)), MN, 1)
                                            Ar.Value(I + 2) = New DateTime(Year(Ar.Value(I + 2)), MN, CDate(Ar.Value(I + 2)).Day)
                                        Else
                                            Ar.Value(I + 1) = New DateTime(Year(Ar.Value(I + 2)), MN, 1)
                                            Ar.Value(I + 2) = New DateTime(Year(Ar.Value(I + 2)), MN, DateTime.DaysInMonth(Year(Ar.Value(I + 2)), MN))
                                        End If
                                    Else
                                        ' For an account name or total click: if P1 is ALL in any
                                        ' case, the range becomes the whole calendar year of P3,
                                        ' month 1 day 1 to month 12 day 31. Otherwise P2 moves
                                        ' back to day 1 of its own month and P3 keeps its date.
                                        ' New DateTime drops any time of day in both.
                                        If UCase(Ar.Value(I)) = "ALL" Then
                                            Ar.Value(I + 1) = New DateTime(Year(Ar.Value(I + 2)), 1, 1)
                                            Ar.Value(I + 2) = New DateTime(Year(Ar.Value(I + 2)), 12, DateTime.DaysInMonth(Year(Ar.Value(I + 2)), 12))
                                        Else
                                            ' P2 keeps its own year and month here, so a range
                                            ' that started partway through a month now starts on
                                            ' that month's first day.
                                            Ar.Value(I + 1) = New DateTime(Year(Ar.Value(I + 1)), Month(Ar.Value(I + 1)), 1)
                                            Ar.Value(I + 2) = New DateTime(Year(Ar.Value(I + 2)), Month(Ar.Value(I + 2)), CDate(Ar.Value(I + 2)).Day)
                                        End If
                                    End If
                                    ' P1 is overwritten last because the tests above read it
                                    ' first. Moving this line earlier would make the ALL test
                                    ' always false.
                                    Ar.Value(I) = "AS OF RANGE"
                                ElseIf Ar.Key(I) = "P4" Or Ar.Key(I) = "P5" Then
                                    Ar.Value(I) = (SectionObjects(ObjectNames.IndexOf("P_ACC")).Text.Trim)
                                ElseIf Ar.Key(I) = "P8" Then
                                    Ar.Value(I) = "All"
                                End If
                            Next

                            ' The same seven filters, P9 to P15, are appended with "All" as in the
                            ' other GL drills.
                            Ar.Key.Add("P9")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P10")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P11")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P12")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P13")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P14")
                            Ar.Value.Add("All")
                            Ar.Key.Add("P15")
                            Ar.Value.Add("All")

                            .Value = Ar.Value
                            CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                            .BringToFront()
                            .Show()
                            .ReportViewer.ToolPanelView = ToolPanelViewType.None
                        End With
                    Next
                ' Uses the fixed code "CB-CAR", and P_ID must exist under exactly that name.
                Case "M008D001"
                    'CB-CAR
                    Call DoubleClick_CB("CB-CAR", SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                ' Uses the fixed code "CB-CAC" with the row's P_ID.
                Case "M008D002"
                    'CB-CAC
                    Call DoubleClick_CB("CB-CAC", SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim)
                ' Uses the fixed code "JC-JOB", with the P_ID/P_ID_1 fallback for the ID.
                Case "M009D001"
                    'JC-JOB
                    Call DoubleClick_JC("JC-JOB", SectionObjects(ObjectNames.IndexOf(If(ObjectNames.IndexOf("P_ID") = -1, "P_ID_1", "P_ID"))).Text.Trim)
                ' Each parameter list loses its last two keys and values. Values are then set at
                ' positions 5, 8 and 9, zero-based, which are the sixth, ninth and tenth entries,
                ' so at least ten entries must remain after the removal. IncNum is read without
                ' being raised.
                Case "M010D001"
                    For Each Ar In ViewerParam()
                        ' Keys and values are removed in pairs, so the two lists keep the same
                        ' length. RemoveAt on an empty list throws, and the empty Catch would
                        ' absorb that.
                        Ar.Key.RemoveAt(Ar.Key.Count - 1)
                        Ar.Value.RemoveAt(Ar.Value.Count - 1)
                        Ar.Key.RemoveAt(Ar.Key.Count - 1)
                        Ar.Value.RemoveAt(Ar.Value.Count - 1)
                        Dim F As New CrystalView
                        With F
                            .MdiParent = CustomClass.F
                            .Text = "Card Transaction History All Column (Running Balance)"
                            ' The new window is named M010D003, so a double click inside it is
                            ' handled by the card-transaction case below.
                            .Name = "M010D003"
                            .Tag = .Text & IncNum
                            ' Example: ...\M010D001_M1.RPT becomes ...\M010D003_M3.RPT.
                            .RepPath = RepPath.Replace(Me.Name & "_M1", "M010D003_M3")
                            .RepParTemp = Ar.Key


                            ' These writes go by position, not by key, so they depend on the order
                            ' in which ViewerParam() lists its entries. Index 5 gets "All", and
                            ' indexes 8 and 9 both get the row's P_ID.
                            Ar.Value(5) = "All"
                            Ar.Value(8) = SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim
                            Ar.Value(9) = SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim
                            .Value = Ar.Value
                            CustomClass.F.AddToOpenWindows(.Name, .Tag, .Text)
                            .BringToFront()
                            .Show()
                            .ReportViewer.ToolPanelView = ToolPanelViewType.None
                        End With
                    Next
                ' Uses the same reuse-or-create pattern as the AR_PY case, but for a
                ' POS.POS_CARD_TRAN form found through GetChild under "POS_CARD_TRAN".
                Case "M010D002", "M010D003"
                    'M010D002 CARD TRANSACTION
                    Dim Child As Form = GetChild("POS_CARD_TRAN", "POS_CARD_TRAN")
                    ' The typed variable receives either a new form or the found child, converted
                    ' implicitly from Form as in the AR_PY case.
                    Dim F As POS.POS_CARD_TRAN = Nothing
                    If IsNothing(Child) Then
                        F = New POS.POS_CARD_TRAN
                    Else
                        F = Child
                    End If
                    ' Here BringToFront runs before MdiParent and Show, the reverse of the AR_PY
                    ' case. Normal window state is again set after Show.
                    With F
                        .BringToFront()
                        .MdiParent = CustomClass.F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ' ARR_INDEX(40) receives the INDEX_NUM result for a fixed table name, the
                        ' row's P_ID and an empty third argument. P_ID must exist under exactly
                        ' that name here.
                        ARR_INDEX(40) = INDEX_NUM("pos_card_tran", SectionObjects(ObjectNames.IndexOf("P_ID")).Text.Trim, "")
                        ' Runs after ARR_INDEX(40) is written, the same order the AR_PY case keeps
                        ' for ARR_INDEX(21).
                        .B_N.PerformClick()
                    End With
            End Select

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
