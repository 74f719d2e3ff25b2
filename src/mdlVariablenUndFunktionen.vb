' Holds shared paths and helpers: the per-assembly settings folder and the language folder, both
' under the common documents folder, a file lister, and the error reporter that every handler in
' the form calls.
Imports System.IO
Imports System.Windows.Forms

Module mdlVariablenUndFunktionen

    Public FolderAllUserSettings As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\Northwind\3DCS Konverter\" & My.Application.Info.AssemblyName & "\"
    Public LangExists As Boolean
    Public LanguagePath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\Northwind\3DCS Konverter\Language\"

    ''' <summary>
    ''' Returns the names, without extension, of the top-level files in strSuchOrdner that match the
    ''' pattern strKuerzel, skipping names containing "^" or "~"; returns Nothing when the folder is
    ''' missing or an error occurs.
    ''' </summary>
    Public Function DirDurchsuchen(ByVal strPfad As String, ByVal strKuerzel As String, ByVal strSuchOrdner As String) As List(Of String)
        Dim Auflistung As List(Of String)
        Dim Dateiname As String
        Try
            Auflistung = New List(Of String)

            If Directory.Exists(strSuchOrdner) Then
                For Each Dateipfad As String In My.Computer.FileSystem.GetFiles(strSuchOrdner, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, strKuerzel)

                    Dateiname = Path.GetFileName(Dateipfad)
                    If Split(Dateiname, "^").Length <= 1 And Split(Dateiname, "~").Length <= 1 Then
                        Auflistung.Add(Path.GetFileNameWithoutExtension(Dateiname))
                    End If

                Next
                Return Auflistung
            End If
        Catch ex As Exception
            WriteErrorMessage(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The debugger steps over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Public Sub WriteErrorMessage(ex As Exception)

        Dim datestr As String
        Dim message As String
        Dim stack As String
        Dim info As FileInfo

        ' Lines to write
        datestr = Format(Today, "dd.MM.yyyy") & " " & Format(TimeOfDay, "HH:mm:ss")

        stack = ex.StackTrace

        Const ShowFilenames As Boolean = True

        ' Keeps only the text after the last backslash, which with source paths is the file name
        ' and line of the last listed frame, and removes its line breaks.
        If ShowFilenames = True AndAlso stack.Contains("\") Then
            stack = " (" & stack.Remove(0, stack.LastIndexOf("\"c) + 1) & ")"
            stack = stack.Replace(vbCrLf, "")
        ElseIf ShowFilenames <> True Then
            stack = String.Empty
        End If
        message = (ex.Message & stack).Replace(vbCrLf, "; ")

        ' ShowMessage to user
        Using Owner As New Form() With {.TopMost = True}
            ' A temporary topmost owner form keeps the box above other windows and is disposed
            ' afterwards.
            MessageBox.Show(Owner, message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Using

        ' Write line to log
        info = New FileInfo(Path.Combine(FolderAllUserSettings, "Debug.txt"))
        ' A new Debug.txt first gets a header line; each error then appends a line with date,
        ' time, version and message, which needs the settings folder created on form load.
        If Not info.Exists Then
            Using writer = New StreamWriter(info.FullName)
                writer.Write("/// Debug for " & Application.ProductName & " ///" & vbCrLf)
            End Using
        End If
        Using writer = New StreamWriter(info.FullName, True)
            writer.WriteLine(datestr & "; Version " & Application.ProductVersion & "; " & message)
        End Using

    End Sub

End Module
