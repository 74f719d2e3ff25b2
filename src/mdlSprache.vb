' Loads interface texts from a sectioned text file in the language folder and applies them to the
' delete form. SpracheLaden collects the [3DCS_DelMeas] lines into LangStrForDelMeas in file
' order, then UebersetzungLaden reads entries 0 to 2 by position.
Imports System.IO

Module mdlSprache

    Dim AktuellerBereich As String = ""
    Public LangStrForDelMeas As New List(Of String)

    Public Function SpracheLaden() As Boolean
        Dim Zeile As String = ""
        LangStrForDelMeas.Clear()
        Try
            If Directory.Exists(LanguagePath) Then
                If File.Exists(Path.Combine(LanguagePath, "resource.dll")) Then

                    Using sr As New StreamReader(Path.Combine(LanguagePath, "resource.dll"), System.Text.Encoding.Default)
                        While Not sr.EndOfStream
                            Zeile = sr.ReadLine()
                            If Zeile <> "" Then
                                If Zeile.Contains("[") AndAlso Zeile.Contains("]") Then
                                    ' A line with both brackets starts a section; colons at its
                                    ' ends are trimmed, and AktuellerBereich keeps its value
                                    ' between calls.
                                    AktuellerBereich = Zeile.Trim(":"c)
                                Else
                                    Select Case AktuellerBereich
                                        Case "[3DCS_DelMeas]"
                                            ' Stores the text between the first and second colon;
                                            ' a line without a colon throws, making the result
                                            ' False.
                                            LangStrForDelMeas.Add(Split(Zeile, ":")(1))
                                    End Select
                                End If
                            End If
                        End While
                    End Using

                End If

                ' If the file is absent, the list is empty, so this throws and the result is
                ' False.
                UebersetzungLaden()
                SpracheLaden = True
            Else
                SpracheLaden = False
            End If
        Catch ex As Exception
            SpracheLaden = False
        End Try
    End Function

    Public Sub UebersetzungLaden()
        With LangStrForDelMeas
            FrmMeasDelete.Text = .Item(0)
            FrmMeasDelete.butMessungenAuflisten.Text = .Item(1)
            FrmMeasDelete.butMessungLoeschen.Text = .Item(2)
        End With
    End Sub

End Module
