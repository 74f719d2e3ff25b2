' Lets the user pick a .dev file, lists the type-20 lines of its measurement section, and deletes
' the selected ones by rewriting the file. GetItems reads the whole file into My3DCSOutputs and
' fills lbxMessungen. The delete handler filters that same in-memory copy, renumbers the remaining
' type-20 lines through MeasurmentsLineWithCorrectCounter, writes the result back over the file
' and calls GetItems again to refresh the list. All file access uses VB file number 1, which each
' error handler closes.
Imports System.IO

Public Class FrmMeasDelete

    Private My3DCSFile As String                        'Pfad zur 3DCS-Testdatei
    ''' <summary>
    ''' Every line of the file as last read by GetItems; the delete handler works from this copy,
    ''' not from the file on disk.
    ''' </summary>
    Private My3DCSOutputs As List(Of String)
    ''' <summary>
    ''' Kept lines in reverse file order; the write loop reverses them again.
    ''' </summary>
    Private MyNew3DCSOutputs As List(Of String)
    ''' <summary>
    ''' Each flag is set once a line with that numeric code in its first tab field is read; listing
    ''' starts only after all five are set.
    ''' </summary>
    Private Area30 As Boolean
    Private Area10 As Boolean
    Private Area11 As Boolean
    Private Area12 As Boolean
    Private Area13 As Boolean
    ''' <summary>
    ''' Becomes True at the first line containing "|" after all five codes were seen, and stops any
    ''' further listing in that read.
    ''' </summary>
    Private ListOfAllMeasurements As Boolean
    ''' <summary>
    ''' Selected list entries, each being fields 1 to 4 of a type-20 line joined by tabs.
    ''' </summary>
    Private MyMeasurementsForDeleting As List(Of String)
    ''' <summary>
    ''' Running number for renumbered type-20 lines. It is set to 0 before each write and by each
    ''' non-numeric line.
    ''' </summary>
    Private MyCounter As Integer

    Private Sub FrmMeasDelete_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The settings folder must exist because WriteErrorMessage writes Debug.txt into it.
            If Directory.Exists(FolderAllUserSettings) = False Then
                Directory.CreateDirectory(FolderAllUserSettings)
            End If

            ' True only when the language folder exists and its texts were applied; it later
            ' chooses the dialog filter text.
            LangExists = SpracheLaden()
        Catch ex As Exception
            WriteErrorMessage(ex)
        End Try
    End Sub

    Private Sub butMessungenAuflisten_Click(sender As Object, e As EventArgs) Handles butMessungenAuflisten.Click
        Try
            ' Delete stays disabled until a read leaves entries in the list; a cancelled dialog
            ' keeps the previous file and list, so the button is enabled again if the list was not
            ' empty.
            butMessungLoeschen.Enabled = False

            Dim frmDialog As OpenFileDialog = New OpenFileDialog
            Dim frmDialogResult As DialogResult

            With frmDialog
                Select Case LangExists
                    Case False
                        .Filter = "File name (*.dev)|*.DEV|All files|*.*"
                    Case True
                        ' Language entries 3 and 4 label the .dev filter and the all-files filter.
                        .Filter = LangStrForDelMeas.Item(3) & " (*.dev)|*.DEV|" & LangStrForDelMeas.Item(4) & "|*.*"
                End Select
                .Multiselect = False
                frmDialogResult = .ShowDialog
                If frmDialogResult = DialogResult.OK Then
                    My3DCSFile = .FileName
                    Call GetItems()
                End If
            End With
            frmDialog.Dispose()

            If lbxMessungen.Items.Count > 0 Then
                butMessungLoeschen.Enabled = True
            End If

        Catch ex As Exception
            FileClose(1)
            WriteErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every line into My3DCSOutputs. A type-20 line is listed only after codes 30, 10, 11,
    ''' 12 and 13 have each appeared, in any order, and before the first later line containing "|".
    ''' A listed line needs five tab fields; fewer throws, which stops the read and empties the list.
    ''' </summary>
    Private Sub GetItems()
        Try

            My3DCSOutputs = New List(Of String)

            ' Flags are reset on each call, so a re-read after a delete scans the file from
            ' scratch.
            ListOfAllMeasurements = False
            Area30 = False
            Area10 = False
            Area11 = False
            Area12 = False
            Area13 = False

            lbxMessungen.Items.Clear()

            FileOpen(1, My3DCSFile, OpenMode.Input)

            While Not EOF(1)
                With My3DCSOutputs
                    .Add(LineInput(1))

                    Dim AreaTyp As String = ""

                    ' AreaTyp stays empty for a non-numeric first field, so such a line never sets
                    ' a flag and is never listed.
                    If IsNumeric(Split(.Item(.Count - 1), vbTab)(0)) Then
                        AreaTyp = Split(.Item(.Count - 1), vbTab)(0)

                        Select Case AreaTyp
                            Case 30
                                Area30 = True
                            Case 10
                                Area10 = True
                            Case 11
                                Area11 = True
                            Case 12
                                Area12 = True
                            Case 13
                                Area13 = True
                        End Select

                    End If

                    If Area30 And Area10 And Area11 And Area12 And Area13 Then
                        ' The line containing "|" is not listed itself, and neither is any line
                        ' after it.
                        If Split(.Item(.Count - 1), "|").Length > 1 Then
                            ListOfAllMeasurements = True
                        End If

                        If ListOfAllMeasurements = False Then
                            If IsNumeric(AreaTyp) AndAlso AreaTyp = 20 Then
                                ' Example: "20<tab>4<tab>A<tab>B<tab>C" is shown as
                                ' "4<tab>A<tab>B<tab>C"; its first part is the value matched when
                                ' deleting.
                                Dim MeasName As String = Split(.Item(.Count - 1), vbTab)(1) & vbTab & Split(.Item(.Count - 1), vbTab)(2) &
                                                         vbTab & Split(.Item(.Count - 1), vbTab)(3) & vbTab & Split(.Item(.Count - 1), vbTab)(4)

                                lbxMessungen.Items.Add(MeasName)
                            End If
                        End If
                    End If
                End With
            End While

            FileClose(1)

        Catch ex As Exception
            FileClose(1)
            lbxMessungen.Items.Clear()
            WriteErrorMessage(ex)
        End Try
    End Sub

    Public Function IsSelectedForDeleting(ByVal Measuremant As String) As Boolean
        Try
            For MyMeasureCount As Integer = 0 To MyMeasurementsForDeleting.Count - 1

                ' Compares only the first tab field of each selected entry, which is field 1 of
                ' the file line; if the list was never built, the loop throws, the error is
                ' reported and the result is False.
                If Split(MyMeasurementsForDeleting(MyMeasureCount), vbTab)(0) = Measuremant Then
                    Return True
                End If

            Next
        Catch ex As Exception
            FileClose(1)
            WriteErrorMessage(ex)
        End Try
        Return False
    End Function

    Private Sub butMessungLoeschen_Click(sender As Object, e As EventArgs) Handles butMessungLoeschen.Click
        Try
            MyMeasurementsForDeleting = New List(Of String)

            For MyItemKont As Integer = 0 To lbxMessungen.SelectedItems.Count - 1
                MyMeasurementsForDeleting.Add(lbxMessungen.SelectedItems(MyItemKont))
            Next

            If MyMeasurementsForDeleting.Count > 0 Then

                MyNew3DCSOutputs = New List(Of String)

                If My3DCSOutputs.Count > 0 Then

                    ' Walks backwards, so MyNew3DCSOutputs holds the kept lines in reverse order.
                    For NewOutPutLoop As Integer = My3DCSOutputs.Count - 1 To 0 Step -1

                        Select Case IsNumeric(Split(My3DCSOutputs.Item(NewOutPutLoop), vbTab)(0))
                            Case False
                                MyNew3DCSOutputs.Add(My3DCSOutputs.Item(NewOutPutLoop))
                            Case True
                                Select Case Split(My3DCSOutputs.Item(NewOutPutLoop), vbTab)(0) = 20
                                    Case True
                                        ' Any type-20 line anywhere in the file whose field 1
                                        ' equals a selected entry's first field is dropped, not
                                        ' only lines from the listed section.
                                        If IsSelectedForDeleting(Split(My3DCSOutputs.Item(NewOutPutLoop), vbTab)(1)) = False Then
                                            MyNew3DCSOutputs.Add(My3DCSOutputs.Item(NewOutPutLoop))
                                        End If
                                    Case False
                                        MyNew3DCSOutputs.Add(My3DCSOutputs.Item(NewOutPutLoop))
                                End Select
                        End Select

                    Next

                    ' Output mode replaces the file's contents with the lines written below.
                    FileOpen(1, My3DCSFile, OpenMode.Output)
                    ' The counter starts at 0, so the first type-20 line becomes 1.
                    MyCounter = 0

                    ' The second backward walk restores file order, so the numbering follows the
                    ' lines as they appear in the file.
                    For NewOutPutLoop As Integer = MyNew3DCSOutputs.Count - 1 To 0 Step -1
                        PrintLine(1, MeasurmentsLineWithCorrectCounter(MyNew3DCSOutputs(NewOutPutLoop)))
                    Next

                    FileClose(1)

                    ' Re-reads the rewritten file so the list shows the remaining entries with
                    ' their new numbers.
                    Call GetItems()
                End If
            End If
        Catch ex As Exception
            FileClose(1)
            WriteErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the line unchanged except for type-20 lines, whose field 1 is replaced by the next
    ''' value of MyCounter, and resets the counter at each non-numeric line. Example: with MyCounter
    ''' at 2, "20&lt;tab&gt;7&lt;tab&gt;A&lt;tab&gt;B" becomes
    ''' "20&lt;tab&gt;3&lt;tab&gt;A&lt;tab&gt;B"; after a line without a numeric first field, the
    ''' next type-20 line gets 1 again. Numeric codes not listed here fall through and are returned
    ''' unchanged.
    ''' </summary>
    Private Function MeasurmentsLineWithCorrectCounter(ByVal CurLine As String) As String
        Dim NewLine As String

        Try
            Select Case IsNumeric(Split(CurLine, vbTab)(0))
                Case True
                    Select Case Split(CurLine, vbTab)(0)
                        Case 10, 11, 12, 13, 30
                            Return CurLine
                        Case 20
                            MyCounter += 1
                            NewLine = Nothing

                            For i As Integer = 0 To Split(CurLine, vbTab).Length - 1
                                Select Case i
                                    Case 1
                                        NewLine &= MyCounter & vbTab
                                    ' The last field gets no trailing tab; for a type-20 line with
                                    ' no tab at all, index 0 is the last field, so no number is
                                    ' inserted.
                                    Case Split(CurLine, vbTab).Length - 1
                                        NewLine &= Split(CurLine, vbTab)(i)
                                    Case Else
                                        NewLine &= Split(CurLine, vbTab)(i) & vbTab
                                End Select
                            Next

                            Return NewLine
                    End Select
                Case Else
                    MyCounter = 0
                    Return CurLine
            End Select

        Catch ex As Exception
            FileClose(1)
            WriteErrorMessage(ex)
        End Try
        Return CurLine
    End Function

End Class
