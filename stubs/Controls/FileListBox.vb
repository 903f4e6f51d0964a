' Stand-in for the VB6 compatibility FileListBox control (Microsoft.VisualBasic.Compatibility.VB6),
' a library not to be had here: a ListBox whose items are the names of the files in Path that
' match Pattern (patterns split by ";"), filled again whenever Path or Pattern is set.
Imports System.IO

Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Class FileListBox
        Inherits System.Windows.Forms.ListBox

        Private Folder As String = ""
        Private Patterns As String = "*.*"

        Public Property Path As String
            Get
                Return Folder
            End Get
            Set(ByVal value As String)
                Folder = value
                Fill()
            End Set
        End Property

        Public Property Pattern As String
            Get
                Return Patterns
            End Get
            Set(ByVal value As String)
                Patterns = value
                Fill()
            End Set
        End Property

        Private Sub Fill()
            Items.Clear()
            If Folder = "" Then Exit Sub
            ' A drive name such as "E:" stands for that drive's root.
            Dim Root As String = If(Folder.EndsWith(":"), Folder & "\", Folder)
            For Each P In Patterns.Split(";"c)
                For Each F In Directory.GetFiles(Root, P.Trim())
                    Items.Add(System.IO.Path.GetFileName(F))
                Next
            Next
        End Sub

    End Class

End Namespace
