Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The jobs of ../shared/JOBS.md, run against each control on a form, as a host program holds it.
''' </summary>
Public MustInherit Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' Declared as Object so that both control types can be driven through the same late-bound
    ''' calls, such as strGroupName, OpenReplace and ImportData; those calls compile only with
    ''' Option Strict off.
    ''' </summary>
    Protected ReadOnly control As Object
    Private ReadOnly form As New Form

    ''' <summary>
    ''' xUnit builds a new test-class instance for each Fact, so each test gets a fresh control on
    ''' its own shown form, and Dispose closes that form afterwards. DoEvents lets the form handle
    ''' its pending messages before the test reaches the children.
    ''' </summary>
    Protected Sub New(created As UserControl)
        control = created
        ' Set before the form is shown, so the caption asserted in Show begins with "Group".
        control.strGroupName = "Group"
        form.Controls.Add(created)
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private ReadOnly Property Group As GroupBox
        Get
            ' Relies on the group box being the control's first child, and every helper below goes
            ' through it.
            Return CType(control.Controls(0), GroupBox)
        End Get
    End Property

    Protected ReadOnly Property List As ListBox
        Get
            ' Single throws if the group holds no list box or more than one, so each test also
            ' pins that layout.
            Return Group.Controls.OfType(Of ListBox)().Single()
        End Get
    End Property

    Private ReadOnly Property Strip As ToolStrip
        Get
            Return Group.Controls.OfType(Of ToolStrip)().Single()
        End Get
    End Property

    Private Sub Click(name As String)
        CType(Strip.Items(name), ToolStripButton).PerformClick()
    End Sub

    Private Sub AssertEntries(ParamArray expected() As String)
        ' Both the visible list and the strBotData array must hold the same entries in the same
        ' order.
        Assert.Equal(expected, List.Items.Cast(Of String)())
        Assert.Equal(expected, CType(control.strBotData, String()))
    End Sub

    <Fact>
    Public Sub Show()
        control.colorGroupName = Color.Navy
        Assert.Equal(DockStyle.Top, Group.Dock)
        Assert.Equal("Group", Group.Text)
        Assert.Equal(Color.Navy, Group.ForeColor)
        ' The renderer type is named through the ctlBotList namespace even when TorlaTor runs, so
        ' both controls must use that one class.
        Assert.IsType(Of ctlBotList.mod_CustomToolStrip)(Strip.Renderer)
        For Each name In {"tsbOpenReplace", "tsbOpenAdd", "tsbSave", "tsbAdd", "tsbDelete"}
            Assert.Equal(New Size(16, 16), Strip.Items(name).Image.Size)
        Next
    End Sub

    <Fact>
    Public Sub OpenReplace()
        ' The direct OpenReplace call must raise no OpenReplaceComplete, so the count stays 0;
        ' only the toolbar button raises it. The caption is the group name, the file name and the
        ' entry count, e.g. "Group - old.txt (2)" for two lines.
        Dim raised As New Raised(control, "OpenReplaceComplete")
        control.OpenReplace(NewFile("old.txt", "x", "y"))
        Assert.Equal("Group - old.txt (2)", Group.Text)
        Assert.Equal(0, raised.Count)

        Dim path = NewFile("bots.txt", "a", "b", "c")
        control.strInitialDirectory = System.IO.Path.GetDirectoryName(path)
        ' Answer fills in and confirms the modal dialog while the button's handler waits inside
        ' it; strInitialDirectory points that dialog at the file's folder.
        Answer(path, "Open", Sub() Click("tsbOpenReplace"))
        AssertEntries("a", "b", "c")
        Assert.Equal(0, List.SelectedIndex)
        Assert.Equal("Group - bots.txt (3)", Group.Text)
        Assert.Equal(1, raised.Count)
    End Sub

    <Fact>
    Public Sub OpenAdd()
        Dim raised As New Raised(control, "OpenAddComplete")
        control.OpenReplace(NewFile("old.txt", "a", "b"))
        Answer(NewFile("more.txt", "c"), "Open", Sub() Click("tsbOpenAdd"))
        AssertEntries("a", "b", "c")
        ' After adding a second file, the caption drops the file name and shows only the count, 2
        ' + 1 = 3.
        Assert.Equal("Group - (3)", Group.Text)
        Assert.Equal(1, raised.Count)
    End Sub

    <Fact>
    Public Sub Save()
        Dim raised As New Raised(control, "SaveComplete")
        control.ImportData({"a", "b", "c"})
        Dim path = NewFile("saved.txt")
        Answer(path, "Save", Sub() Click("tsbSave"))
        ' Entries are joined by newlines, with none after the last.
        Assert.Equal(String.Join(Environment.NewLine, "a", "b", "c"), File.ReadAllText(path))
        Assert.Equal("Group - saved.txt (3)", Group.Text)
        Assert.Equal(1, raised.Count)
    End Sub

    <Fact>
    Public Sub Add()
        Dim raised As New Raised(control, "AddComplete")
        control.ImportData({"a", "b"})
        Strip.Items("tstxtAdd").Text = "c"
        Click("tsbAdd")
        AssertEntries("a", "b", "c")
        Assert.Equal(0, List.SelectedIndex)

        ' With no selection, Add appended "c" and selected index 0. Now, with index 1 selected,
        ' "x" goes in at 1, b and c move down, and the selection stays on 1.
        List.SelectedIndex = 1
        Strip.Items("tstxtAdd").Text = "x"
        Click("tsbAdd")
        AssertEntries("a", "x", "b", "c")
        Assert.Equal(1, List.SelectedIndex)
        Assert.Equal("Group - (4)", Group.Text)
        Assert.Equal(2, raised.Count)
    End Sub

    <Fact>
    Public Sub Delete()
        Dim raised As New Raised(control, "DeleteComplete")
        ' Deleting the selection at index 2 removes only that "b", and the selection moves up to
        ' 1. Delete("b") then removes one more, leaving a and b.
        control.ImportData({"a", "b", "c", "b"})
        List.SelectedIndex = 2
        Click("tsbDelete")
        AssertEntries("a", "b", "b")
        Assert.Equal(1, List.SelectedIndex)
        Assert.Equal("Group - (3)", Group.Text)
        Assert.Equal(1, raised.Count)

        control.Delete("b")
        AssertEntries("a", "b")
    End Sub

    <Fact>
    Public Sub ImportData()
        Dim raised As New Raised(control, "ImportDataComplete")
        control.ImportData({"a", "b"})
        AssertEntries("a", "b")
        ' After an import, the caption reads "Imported Data" in place of a count.
        Assert.Equal("Group - Imported Data", Group.Text)
        Assert.Equal(1, raised.Count)
    End Sub

    <Fact>
    Public Sub ReplaceItem()
        control.ImportData({"a", "b", "a"})
        ' Every matching entry is replaced, here both "a"s.
        control.replaceItem("a", "z")
        AssertEntries("z", "b", "z")
    End Sub

    <Fact>
    Public Sub StepAndSelect()
        control.ImportData({"a", "b", "c"})
        ' From index 2 of three, the increment wraps to 0 ("a"). A decrement from 0 wraps to 2
        ' ("c"), and the next goes to 1 ("b"). Index -1 leaves nothing selected, so the value is
        ' Nothing.
        control.SetSelectedIndex(2)
        control.IncrementSelectedIndex()
        Assert.Equal("a", control.GetSelectedValue())
        control.DrecmentSelectedIndex()
        Assert.Equal("c", control.GetSelectedValue())
        control.DrecmentSelectedIndex()
        Assert.Equal("b", control.GetSelectedValue())
        control.SetSelectedIndex(-1)
        Assert.Null(control.GetSelectedValue())
    End Sub

    <Fact>
    Public Sub EmptyTextAndEmptySelectionChangeNothing()
        Dim added As New Raised(control, "AddComplete")
        control.ImportData({"a", "b"})
        ' Empty add text raises no AddComplete, and Delete with no selection changes nothing.
        Click("tsbAdd")
        Assert.Equal(0, added.Count)
        Click("tsbDelete")
        AssertEntries("a", "b")
    End Sub

    <Fact>
    Public Sub DeletingTheFirstEntryKeepsTheSelectionAtTheTop()
        control.ImportData({"a", "b"})
        ' Deleting index 0 keeps the selection at 0 while entries remain; once the list is empty,
        ' the index is -1.
        List.SelectedIndex = 0
        Click("tsbDelete")
        Assert.Equal(0, List.SelectedIndex)
        Click("tsbDelete")
        Assert.Equal(-1, List.SelectedIndex)
        AssertEntries()
    End Sub

    <Fact>
    Public Sub ShorterSaveLeavesNoOldLines()
        control.ImportData({"a", "b", "c"})
        Dim path = NewFile("saved.txt")
        Answer(path, "Save", Sub() Click("tsbSave"))
        control.Delete("c")
        ' The second save to the same path must leave only "a" and "b", with no trace of the old
        ' "c".
        Answer(path, "Save", Sub() Click("tsbSave"))
        Assert.Equal("a" & Environment.NewLine & "b", File.ReadAllText(path))
    End Sub

    <Fact>
    Public Sub ImportIntoAFilledListKeepsTheImportedEntries()
        control.ImportData({"a"})
        ' The list now holds all three entries, while strBotData holds only the last import.
        control.ImportData({"b", "c"})
        Assert.Equal({"a", "b", "c"}, List.Items.Cast(Of String)())
        Assert.Equal({"b", "c"}, CType(control.strBotData, String()))
    End Sub
End Class

''' <summary>
''' Runs every inherited Fact against TorlaTor, plus SetSelectedValue, which overwrites the selected
''' entry in place.
''' </summary>
Public Class TorlaTorJobs
    Inherits JobTests

    Public Sub New()
        MyBase.New(New TorlaTor.TorlaTor)
    End Sub

    <Fact>
    Public Sub SetSelectedValue()
        control.ImportData({"a", "b"})
        control.SetSelectedIndex(1)
        control.SetSelectedValue("z")
        Assert.Equal({"a", "z"}, List.Items.Cast(Of String)())
    End Sub
End Class

''' <summary>
''' Runs only the inherited Facts, against ctlBotList.
''' </summary>
Public Class BotListJobs
    Inherits JobTests

    Public Sub New()
        MyBase.New(New ctlBotList.ctlBotList)
    End Sub
End Class
