Imports System.ComponentModel
Imports System.ComponentModel.Design

''' <summary>The item in Report Designer and documenting the report.</summary>
Public Class RDLDocumenterDesignerTests

    ''' <summary>A designer sited as Report Designer sites it: in the report's design host, beside its layout items.</summary>
    Private Shared Function SitedDesigner(ParamArray itemNames() As String) As RDLDocumenterDesigner
        ' The DesignSurface supplies a real IDesignerHost whose container raises component-change
        ' events. Loading a UserControl gives it a root component, and that root's site can then
        ' be renamed.
        Dim surface As New DesignSurface()
        surface.BeginLoad(GetType(UserControl))
        Dim host As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
        ' The root's site name is listed in the Document editor as its own row, "*Report", in the
        ' Indeterminate state.
        host.RootComponent.Site.Name = "*Report"
        For Each name As String In itemNames
            ' Each name becomes a plain Component in the host's container. The designer therefore
            ' finds it beside itself as a layout item: it is listed Unchecked in the editor, and
            ' AddCustom refuses it as a note name.
            host.Container.Add(New Component, name)
        Next
        Dim designer As New RDLDocumenterDesigner
        ' Adding the designer to the container sites it under the name "RDLDocumenter1", so it has
        ' a Site before InitializeNewComponent sets the defaults the first test checks.
        host.Container.Add(designer, "RDLDocumenter1")
        designer.InitializeNewComponent()
        Return designer
    End Function

    Private Shared Function PaintDesigner(ByVal designer As RDLDocumenterDesigner) As Bitmap
        ' The bitmap has the item's own width and height in pixels, so OnPaint draws onto exactly
        ' the item's area.
        Dim picture As New Bitmap(designer.Width.Pixels, designer.Height.Pixels)
        Using g As Graphics = Graphics.FromImage(picture)
            ' Clearing to white first means InkRows, which looks for black, counts only what
            ' OnPaint draws.
            g.Clear(Color.White)
            designer.OnPaint(New PaintEventArgs(g, New Rectangle(Point.Empty, picture.Size)))
        End Using
        Return picture
    End Function

    Private Shared Sub RunVerb(ByVal designer As RDLDocumenterDesigner, ByVal name As String)
        ' Verbs are matched on their exact caption. First throws when no verb has that text, so a
        ' renamed verb fails the test at this point.
        designer.Verbs.Cast(Of DesignerVerb)().First(Function(v) v.Text = name).Invoke()
    End Sub

    Private Shared Function Changes(ByVal designer As RDLDocumenterDesigner) As List(Of Object)
        Dim changed As New List(Of Object)
        ' The change service comes from the designer's own site, which is the host that
        ' SitedDesigner set up.
        Dim service As IComponentChangeService = CType(designer.Site.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        ' The handler only sees changes raised after it is attached, so call Changes before the
        ' action under test. The returned list keeps filling as events arrive.
        AddHandler service.ComponentChanged, Sub(sender, e) changed.Add(e.Component)
        Return changed
    End Function

    Private Shared Function Rows(ByVal editor As Form) As List(Of String)
        ' This takes the first CheckedListBox found depth-first. Each row becomes its item text,
        ' "|", then its CheckState name, for example "Table1" & vbTab & "|Unchecked".
        Dim list As CheckedListBox = User.FindAll(Of CheckedListBox)(editor).First()
        Return Enumerable.Range(0, list.Items.Count).Select(Function(i) list.Items(i).ToString() & "|" & list.GetItemCheckState(i).ToString()).ToList()
    End Function

    ''' <summary>Selects the item's row and checks or unchecks it, on the editor's thread.</summary>
    Private Shared Sub Check(ByVal editor As Form, ByVal name As String, ByVal checked As Boolean)
        User.OnUI(editor, Function()
                              Dim list As CheckedListBox = User.FindAll(Of CheckedListBox)(editor).First()
                              ' Matching on name plus a tab stops "Table1" from picking the
                              ' "Table10" row, because that row's text begins "Table10" & vbTab.
                              Dim row As Integer = Enumerable.Range(0, list.Items.Count).First(Function(i) list.Items(i).ToString().StartsWith(name & vbTab))
                              ' The row is selected before it is checked so that a following
                              ' EditSelected click acts on this row.
                              list.SelectedIndex = row
                              list.SetItemChecked(row, checked)
                              Return True
                          End Function)
    End Sub

    <Fact>
    Public Sub NewItemGetsItsDefaultsAndResetDefaultsRestoresThem()
        Dim designer As RDLDocumenterDesigner = SitedDesigner()
        ' These are the defaults a newly initialized item gets from InitializeNewComponent.
        Assert.Equal("Documenter", designer.CustomProperties("DesignName"))
        Assert.Equal("RSdoc.", designer.CustomProperties("CustomPropertyNamePrefix"))
        Assert.Equal(Color.AliceBlue, designer.Style.BackgroundColor.ColorRgb)
        Assert.Equal(designer.DefaultSize.Width.Pixels, designer.Width.Pixels)
        Assert.True(InkRowsOf(designer) > 0)

        ' The padded name is stored trimmed, as "Sales". Turning ShowValue off also clears the
        ' background to Transparent and leaves no black ink.
        designer.DesignName = "  Sales  "
        designer.ShowValue = False
        Assert.Equal("Sales", designer.CustomProperties("DesignName"))
        Assert.Equal("False", designer.CustomProperties("ShowValue"))
        Assert.Equal(Color.Transparent, designer.Style.BackgroundColor.ColorRgb)
        Assert.Equal(0, InkRowsOf(designer))

        ' The recorder is attached before the verb runs, so the reset's change notification is
        ' captured.
        Dim changed As List(Of Object) = Changes(designer)
        RunVerb(designer, "Reset Defaults")
        Assert.Equal("Documenter", designer.CustomProperties("DesignName"))
        Assert.Equal("True", designer.CustomProperties("ShowValue"))
        Assert.Equal(Color.AliceBlue, designer.Style.BackgroundColor.ColorRgb)
        Assert.Contains(designer, changed)
        Assert.True(InkRowsOf(designer) > 0)

        ' An item loaded from a report that hides it: the new designer has not read the item yet.
        Dim loaded As New RDLDocumenterDesigner
        ' This second item is sited but InitializeNewComponent is never called on it. Setting
        ' ShowValue straight into CustomProperties stands in for a value read from a report, and
        ' Reset Defaults must overwrite it and bring the ink back.
        designer.Site.Container.Add(loaded, "RDLDocumenter2")
        loaded.CustomProperties("ShowValue") = "False"
        RunVerb(loaded, "Reset Defaults")
        Assert.Equal("True", loaded.CustomProperties("ShowValue"))
        Assert.True(InkRowsOf(loaded) > 0)
    End Sub

    Private Shared Function InkRowsOf(ByVal designer As RDLDocumenterDesigner) As Integer
        ' The count is the number of bitmap rows holding near-black pixels on the white
        ' background. A positive count means the designer drew something dark.
        Return RDLDocumenterTests.InkRows(PaintDesigner(designer), Color.Black)
    End Function

    <Fact>
    Public Sub NewPrefixOffersToRenameTheNotesAlreadyWritten()
        ' "Table1" is sited as a layout item so that the note key "RSdoc.Table1" belongs to a real
        ' item.
        Dim designer As RDLDocumenterDesigner = SitedDesigner("Table1")
        designer.CustomProperties("RSdoc.Table1") = "One row a sale"
        Dim offer As String = Nothing
        ' The setter runs on this thread and raises a message box, which the script answers Yes.
        ' offer receives the box's "caption: text".
        User.Play(Sub(u) offer = u.Message(DialogResult.Yes), Sub() designer.CustomPropertyNamePrefix = " Notes")
        Assert.Contains("Alter any", offer)
        ' " Notes" is trimmed and given a trailing dot, becoming "Notes.".
        Assert.Equal("Notes.", designer.CustomPropertyNamePrefix)
        ' Answering Yes moves each note to the new prefix: "RSdoc.Table1" becomes "Notes.Table1"
        ' and the old key is removed.
        Assert.Equal("One row a sale", designer.CustomProperties("Notes.Table1"))
        Assert.False(designer.CustomProperties.ContainsKey("RSdoc.Table1"))

        ' Answering No still changes the prefix, to "Doc.", but existing notes keep their old
        ' "Notes." keys.
        User.Play(Sub(u) u.Message(DialogResult.No), Sub() designer.CustomPropertyNamePrefix = "Doc")
        Assert.Equal("Doc.", designer.CustomPropertyNamePrefix)
        Assert.True(designer.CustomProperties.ContainsKey("Notes.Table1"))
    End Sub

    <Fact>
    Public Sub DocumentListsNotesAndItemsAndOKStoresTheCheckedItems()
        Dim designer As RDLDocumenterDesigner = SitedDesigner("Table1", "Title")
        ' "Author" has a note but no layout item, so it is listed as a custom row in the
        ' Indeterminate state. "Title" has both a layout item and a note, so its row shows the
        ' note text.
        designer.CustomProperties("RSdoc.Author") = "Jane"
        designer.CustomProperties("RSdoc.Title") = "Report title"
        Dim changed As List(Of Object) = Changes(designer)
        Dim listed As List(Of String) = Nothing
        User.Play(Sub(u)
                      Dim editor As RDLDocumenterPropertiesEditor = u.Dialog(Of RDLDocumenterPropertiesEditor)()
                      ' The rows are read on the editor's thread before any check is changed, so
                      ' listed holds the list as first shown.
                      listed = User.OnUI(editor, Function() Rows(editor))
                      Check(editor, "Table1", True)
                      Check(editor, "Title", True)
                      u.Press(editor, "OK_Button")
                  End Sub,
                  Sub() RunVerb(designer, "Document"))
        ' The expected order is the custom notes first, then the report root, then the layout
        ' items in container order, and the designer itself last. The text after the tab is each
        ' row's note.
        Assert.Equal({"Author" & vbTab & "Jane|Indeterminate", "*Report" & vbTab & "|Indeterminate", "Table1" & vbTab & "|Unchecked",
                      "Title" & vbTab & "Report title|Unchecked", "RDLDocumenter1" & vbTab & "|Unchecked"}, listed)
        ' Only the checked items are stored in "RSdoc.verbose", each name wrapped in bars: Table1
        ' and Title give "|Table1||Title|".
        Assert.Equal("|Table1||Title|", designer.CustomProperties("RSdoc.verbose"))
        Assert.Contains(designer, changed)
    End Sub

    <Fact>
    Public Sub AddCustomItemRefusesLayoutNamesAndEditsANoteThatIsThere()
        Dim designer As RDLDocumenterDesigner = SitedDesigner("Table1")
        designer.CustomProperties("RSdoc.Author") = "Jane"
        Dim refused As String = Nothing
        Dim before As String = Nothing
        Dim listed As List(Of String) = Nothing
        User.Play(Sub(u)
                      Dim editor As RDLDocumenterPropertiesEditor = u.Dialog(Of RDLDocumenterPropertiesEditor)()
                      ' The name prompt is recognised only by its caption, "New".
                      Dim nameBox As Func(Of Form, Boolean) = Function(f) f.Text = "New"
                      User.Click(editor, "AddCustom")
                      ' A name that belongs to a layout item is refused with a message box, which
                      ' the script must answer before it clicks again.
                      u.Type(u.WaitFor(nameBox, "name box"), "Table1")
                      refused = u.Message()
                      User.Click(editor, "AddCustom")
                      u.Type(u.WaitFor(nameBox, "name box"), "Audience")
                      ' A name that is not in use opens an InputTextBox for the new note's text.
                      u.Type(u.Dialog(Of InputTextBox)(), "Sales staff")
                      User.Click(editor, "AddCustom")
                      u.Type(u.WaitFor(nameBox, "name box"), "Author")
                      Dim notes As InputTextBox = u.Dialog(Of InputTextBox)()
                      ' Entering an existing note name, "Author", opens the note dialog filled
                      ' with its current value, "Jane". The value is read before it is
                      ' overwritten.
                      before = User.OnUI(notes, Function() User.FindAll(Of TextBox)(notes).First().Text)
                      u.Type(notes, "Jane Doe")
                      ' Unchecking Table1 also selects its row, so EditSelected then writes "One
                      ' row a sale" as Table1's note.
                      Check(editor, "Table1", False)
                      User.Click(editor, "EditSelected")
                      u.Type(u.Dialog(Of InputTextBox)(), "One row a sale")
                      listed = User.OnUI(editor, Function() Rows(editor))
                      u.Press(editor, "OK_Button")
                  End Sub,
                  Sub() RunVerb(designer, "Document"))
        Assert.Contains("You cannot use the name Table1", refused)
        Assert.Equal("Jane", before)
        Assert.Equal("Sales staff", designer.CustomProperties("RSdoc.Audience"))
        Assert.Equal("Jane Doe", designer.CustomProperties("RSdoc.Author"))
        Assert.Equal("One row a sale", designer.CustomProperties("RSdoc.Table1"))
        ' The two custom notes lead the list, Audience ahead of Author, each showing the value it
        ' was given.
        Assert.Equal({"Audience" & vbTab & "Sales staff|Indeterminate", "Author" & vbTab & "Jane Doe|Indeterminate"}, listed.Take(2))
    End Sub

    <Fact>
    Public Sub CancelKeepsTheEditedNotesButNotTheChecks()
        Dim designer As RDLDocumenterDesigner = SitedDesigner("Table1", "Table10")
        ' The stored verbose list marks only Table10, so the editor must show Table10 Checked and
        ' Table1 Unchecked despite their shared prefix.
        designer.CustomProperties("RSdoc.verbose") = "|Table10|"
        Dim changed As List(Of Object) = Changes(designer)
        Dim listed As List(Of String) = Nothing
        User.Play(Sub(u)
                      Dim editor As RDLDocumenterPropertiesEditor = u.Dialog(Of RDLDocumenterPropertiesEditor)()
                      listed = User.OnUI(editor, Function() Rows(editor))
                      Check(editor, "Table10", False)
                      User.Click(editor, "EditSelected")
                      u.Type(u.Dialog(Of InputTextBox)(), "Totals")
                      ' On Cancel, the note edited through its own dialog is kept, but the
                      ' unchecking is dropped and no ComponentChanged event is raised.
                      u.Press(editor, "Cancel_Button")
                  End Sub,
                  Sub() RunVerb(designer, "Document"))
        Assert.Contains("Table1" & vbTab & "|Unchecked", listed)
        Assert.Contains("Table10" & vbTab & "|Checked", listed)
        Assert.Equal("Totals", designer.CustomProperties("RSdoc.Table10"))
        Assert.Equal("|Table10|", designer.CustomProperties("RSdoc.verbose"))
        Assert.Empty(changed)
    End Sub

End Class
