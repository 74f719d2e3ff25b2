Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' The tests share the modules' Public fields and the default form, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests the measurement-deleting form and its module routines by calling their private members
''' through reflection, with all files kept in a temporary folder. xUnit creates a new instance for
''' each test, so the constructor gives every test its own folder, points the module's settings and
''' language paths into it, and starts a timer that closes message boxes. ListFile writes a .dev
''' file and runs the form's private GetItems, which the listing, deleting and error tests share.
''' Dispose stops the timer and removes the folder with everything written into it.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' The GUID gives each test instance a folder of its own, so leftovers from one test never
    ''' reach another.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "DelMeasTest" & Guid.NewGuid().ToString("N"))
    ' Closes every message box (a modal form) while it waits, and counts them.
    Private ReadOnly Closer As New Timer With {.Interval = 200}
    ''' <summary>
    ''' Tests compare this count with 0 or 1 to tell whether the code under test showed a message.
    ''' </summary>
    Private ClosedBoxes As Integer

    Public Sub New()
        ' A Windows Forms timer ticks on the UI thread, and a message box's modal loop keeps
        ' pumping messages, so this handler still runs while a box blocks the test.
        AddHandler Closer.Tick, Sub()
                                    ' ToList takes a snapshot because closing a form changes
                                    ' Application.OpenForms during the loop.
                                    For Each OpenForm As Form In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList()
                                        OpenForm.Close()
                                        ClosedBoxes += 1
                                    Next
                                End Sub
        Closer.Start()
        Directory.CreateDirectory(Folder)
        ' Pointing the module's fields here keeps the real settings and language folders
        ' untouched.
        FolderAllUserSettings = Path.Combine(Folder, "settings") & Path.DirectorySeparatorChar
        LanguagePath = Path.Combine(Folder, "Language") & Path.DirectorySeparatorChar
    End Sub

    ''' <summary>
    ''' Row("20", "5") gives "20" &amp; vbTab &amp; "5", the tab-separated layout of .dev lines.
    ''' </summary>
    Private Shared Function Row(ParamArray Fields() As String) As String
        Return String.Join(vbTab, Fields)
    End Function

    ' Type-20 lines before code 30 has appeared, between the codes and the first "|", and after it.
    Private Shared ReadOnly DevLines As String() = {"DEV", Row("10", "x"), Row("11", "x"), Row("12", "x"), Row("13", "x"),
        Row("20", "5", "Pre", "a", "b", "c"), Row("30", "x"),
        Row("20", "6", "M1", "a", "b", "c"), Row("20", "7", "M2", "a", "b", "c"), Row("20", "8", "M3", "a", "b", "c"),
        "Links|x", Row("20", "9", "Post", "a", "b", "c")}

    ' Lists a .dev file of these lines as the list button does after its file dialog.
    Private Function ListFile(Lines As String()) As FrmMeasDelete
        Dim Form As New FrmMeasDelete
        Dim DevPath As String = Path.Combine(Folder, "model.dev")
        File.WriteAllLines(DevPath, Lines)
        ' Setting the private file path and calling GetItems directly skips the file dialog.
        GetType(FrmMeasDelete).GetField("My3DCSFile", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Form, DevPath)
        GetType(FrmMeasDelete).GetMethod("GetItems", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, Nothing)
        Return Form
    End Function

    <Fact>
    Public Sub StartShowsTheDefaultFormWhoseLoadCreatesTheSettingsFolder()
        Dim App As New _3DCS_Delete_Measurements.My.MyApplication
        ' OnCreateMainForm is the step that sets MainForm when the application starts.
        App.GetType().GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(App, Nothing)
        Dim MainForm = CType(App.GetType().GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(App), Form)

        Assert.Same(_3DCS_Delete_Measurements.My.MyProject.Forms.FrmMeasDelete, MainForm)
        MainForm.Show()
        ' Show raises Load, which must create the settings folder.
        Assert.True(Directory.Exists(FolderAllUserSettings))
        MainForm.Hide()
    End Sub

    <Fact>
    Public Sub ListShowsOnlyTheTypeTwentyLinesBetweenTheCodesAndTheFirstBar()
        ' The second file has a blank line between M1 and M2, which is passed over.
        For Each Lines In {DevLines, DevLines.Take(8).Concat({""}).Concat(DevLines.Skip(8)).ToArray()}
            Dim Form = ListFile(Lines)

            ' Each item drops the leading "20" and the last field, and Pre and Post are left out.
            Assert.Equal({Row("6", "M1", "a", "b"), Row("7", "M2", "a", "b"), Row("8", "M3", "a", "b")}, Form.lbxMessungen.Items.Cast(Of String)())
        Next
        ' A blank line must not raise a message.
        Assert.Equal(0, ClosedBoxes)
    End Sub

    <Fact>
    Public Sub DeleteDropsTheSelectedLinesAndRenumbersTheRest()
        Dim Form = ListFile(DevLines)
        ' Indices 0 and 2 select M1 and M3.
        Form.lbxMessungen.SetSelected(0, True)
        Form.lbxMessungen.SetSelected(2, True)

        GetType(FrmMeasDelete).GetMethod("butMessungLoeschen_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, {Form, EventArgs.Empty})

        ' The remaining type-20 lines are renumbered from 1: Pre 5→1 and M2 7→2 before the bar,
        ' and Post 9→1 after it.
        Assert.Equal({"DEV", Row("10", "x"), Row("11", "x"), Row("12", "x"), Row("13", "x"),
                      Row("20", "1", "Pre", "a", "b", "c"), Row("30", "x"), Row("20", "2", "M2", "a", "b", "c"),
                      "Links|x", Row("20", "1", "Post", "a", "b", "c")},
                     File.ReadAllLines(Path.Combine(Folder, "model.dev")))
        ' The list is reread after deleting, so M2 shows its new number 2.
        Assert.Equal({Row("2", "M2", "a", "b")}, Form.lbxMessungen.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub LanguageComesFromItsSectionAndEnglishStaysWithoutIt()
        ' Clearing the default instance makes a new form, so text set by another test cannot carry
        ' over.
        _3DCS_Delete_Measurements.My.MyProject.Forms.FrmMeasDelete = Nothing
        Assert.False(SpracheLaden())
        Assert.Equal("Delete Measurement", _3DCS_Delete_Measurements.My.MyProject.Forms.FrmMeasDelete.Text)

        Directory.CreateDirectory(LanguagePath)
        ' The file is plain text despite its name; the [Other] section is ignored and keys 1 to 3
        ' set the title and both buttons.
        File.WriteAllLines(Path.Combine(LanguagePath, "resource.dll"),
                           {"[Other]", "0:Other", "[3DCS_DelMeas]", "1:Messung loeschen", "2:Messungen auflisten", "3:Messung entfernen", "4:Modelldatei", "5:Alle Dateien"})
        Assert.True(SpracheLaden())
        With _3DCS_Delete_Measurements.My.MyProject.Forms.FrmMeasDelete
            Assert.Equal({"Messung loeschen", "Messungen auflisten", "Messung entfernen"}, {.Text, .butMessungenAuflisten.Text, .butMessungLoeschen.Text})
        End With
    End Sub

    <Fact>
    Public Sub ErrorShowsAMessageBoxAndIsLoggedToDebugTxt()
        Directory.CreateDirectory(FolderAllUserSettings)

        ' Cutting M2's line to three fields makes reading its later fields throw
        ' IndexOutOfRangeException.
        Dim Form = ListFile(DevLines.Select(Function(Line) If(Line.Contains("M2"), Row("20", "7", "M2"), Line)).ToArray())

        Assert.Equal(1, ClosedBoxes)
        ' M1 was listed before the read stopped; a partial list must not be offered for deleting.
        Assert.Empty(Form.lbxMessungen.Items)
        Dim Lines = File.ReadAllLines(Path.Combine(FolderAllUserSettings, "Debug.txt"))
        ' The log's first line is a header and the second line holds the exception message.
        Assert.StartsWith("/// Debug for ", Lines(0))
        Assert.Contains(New IndexOutOfRangeException().Message, Lines(1))
    End Sub

    <Fact>
    Public Sub DirDurchsuchenNamesTheMatchingFilesWithoutCaretOrTilde()
        For Each Name In {"a.dev", "b.dev", "~c.dev", "x^y.dev", "e.txt"}
            File.WriteAllText(Path.Combine(Folder, Name), "")
        Next

        ' ~c and x^y are skipped, e.txt does not match the pattern, and the names come back
        ' without extensions.
        Assert.Equal({"a", "b"}, DirDurchsuchen("", "*.dev", Folder).OrderBy(Function(Name) Name))
        ' A missing folder gives Nothing rather than an empty list.
        Assert.Null(DirDurchsuchen("", "*.dev", Path.Combine(Folder, "missing")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Closer.Dispose()
        Directory.Delete(Folder, True)
    End Sub

End Class
