' Stand-in for the Crystal Reports viewer control (CrystalDecisions.Windows.Forms.CrystalReportViewer),
' part of a renderer not to be had here. A plain viewer: a tab per table of the report document's data
' set, each showing its rows in a read-only DataGridView; PrintReport prints the document's lines.
Imports CrystalDecisions.CrystalReports.Engine

Namespace Global.CrystalDecisions.Windows.Forms

    Public Enum ToolPanelViewType
        None = 0
    End Enum

    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.UserControl

        Private ReadOnly Tabs As New System.Windows.Forms.TabControl With {.Dock = System.Windows.Forms.DockStyle.Fill}
        Private Source As Object
        Private ZoomPercent As Integer = 100

        Public Sub New()
            Controls.Add(Tabs)
        End Sub

        Public Property ActiveViewIndex As Integer
        Public Property ShowGroupTreeButton As Boolean = True
        Public Property ShowParameterPanelButton As Boolean = True
        Public Property ShowRefreshButton As Boolean = True
        Public Property ToolPanelView As ToolPanelViewType

        Public Property ReportSource As Object
            Get
                Return Source
            End Get
            Set(ByVal value As Object)
                Source = value
                Tabs.TabPages.Clear()
                Dim Doc = TryCast(value, ReportDocument)
                If Doc Is Nothing Then Exit Property
                For Each T As DataTable In Doc.DataSource.Tables
                    Dim Page As New System.Windows.Forms.TabPage(T.TableName)
                    Page.Controls.Add(New System.Windows.Forms.DataGridView With {.Dock = System.Windows.Forms.DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = T})
                    Tabs.TabPages.Add(Page)
                Next
                Zoom(ZoomPercent)
            End Set
        End Property

        ''' <summary>
        ''' Scales the grids' font to the given percent of the control's font.
        ''' </summary>
        Public Sub Zoom(ByVal ZoomLevel As Integer)
            ZoomPercent = ZoomLevel
            For Each Page As System.Windows.Forms.TabPage In Tabs.TabPages
                Page.Controls(0).Font = New System.Drawing.Font(Font.FontFamily, Font.Size * ZoomLevel / 100)
            Next
        End Sub

        Public Sub PrintReport()
            CType(Source, ReportDocument).Print()
        End Sub

    End Class

End Namespace
