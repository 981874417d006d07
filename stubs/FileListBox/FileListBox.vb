''' <summary>
''' STAND-IN for the VB6 compatibility library's FileListBox (Microsoft.VisualBasic.Compatibility.VB6), which
''' can't be had under Mono: a ListBox that lists the names of the files in Path that match Pattern (patterns
''' separated by ";", matched whatever the case), with the members the task forms' log tab uses.
''' </summary>
Public Class FileListBox
    Inherits System.Windows.Forms.ListBox

    Private psPath As String = ""
    Private psPattern As String = "*.*"

    ''' <summary>The folder whose files are listed; setting it lists them again.</summary>
    Public Property Path() As String
        Get
            Return psPath
        End Get
        Set(ByVal value As String)
            psPath = value
            Refresh()
        End Set
    End Property

    ''' <summary>The file name patterns, such as "*.log" or "*.txt;*.log"; setting it lists the files again.</summary>
    Public Property Pattern() As String
        Get
            Return psPattern
        End Get
        Set(ByVal value As String)
            psPattern = value
            Refresh()
        End Set
    End Property

    ''' <summary>The name (without folder) of the selected file, "" when none is selected.</summary>
    Public Property FileName() As String
        Get
            Return If(SelectedItem Is Nothing, "", SelectedItem.ToString)
        End Get
        Set(ByVal value As String)
            SelectedItem = value
        End Set
    End Property

    ''' <summary>Lists the matching files of Path again, keeping the selected name when it is still there.</summary>
    Public Overrides Sub Refresh()
        Dim sSelected As String = FileName
        Items.Clear()
        If psPath <> "" AndAlso IO.Directory.Exists(psPath) Then
            Dim asNames As New SortedSet(Of String)(StringComparer.OrdinalIgnoreCase)
            ' Names match the patterns whatever their case, as on Windows.
            For Each sFile As String In IO.Directory.GetFiles(psPath)
                Dim sName As String = IO.Path.GetFileName(sFile)
                If psPattern.Split(";"c).Any(Function(p) p.Trim <> "" AndAlso LCase(sName) Like LCase(p.Trim)) Then asNames.Add(sName)
            Next
            For Each sName As String In asNames
                Items.Add(sName)
            Next
            If sSelected <> "" AndAlso Items.Contains(sSelected) Then SelectedItem = sSelected
        End If
        MyBase.Refresh()
    End Sub

End Class
