' Stand-in for the reporting library (GrapeCity ActiveReports): only what the build needs until
' the report issue fills it.
Namespace GrapeCity.ActiveReports.Document
    Public Class SectionDocument
        Public ReadOnly Printer As New Printer
        Public ReadOnly Pages As New List(Of Object)
    End Class

    Public Class Printer
        Inherits System.Drawing.Printing.PrintDocument
        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property
    End Class
End Namespace

Namespace GrapeCity.ActiveReports
    Public Class SectionReport
        Inherits System.ComponentModel.Component
        Public ReadOnly Document As New Document.SectionDocument
        Public Sub Run(Optional ByVal blnSync As Boolean = False)
        End Sub
    End Class

    Public Module PrintExtension
        Public Function Print(ByVal doc As Document.SectionDocument, ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean) As Boolean
            Return True
        End Function
    End Module
End Namespace

Namespace GrapeCity.Viewer.Common.Model
    Public Enum ViewType
        Normal
    End Enum
End Namespace

Namespace GrapeCity.ActiveReports.Viewer.Win
    Public Class Viewer
        Inherits UserControl
        Public Document As ActiveReports.Document.SectionDocument
        Public ReadOnly ReportViewer As New clsReportViewer
        Public ReadOnly TableOfContents As New Label
        Public ReadOnly Toolbar As New clsToolbar
        Public Class clsReportViewer
            Public CurrentPage As Integer
            Public MultiplePageCols As Integer
            Public MultiplePageRows As Integer
            Public ViewType As GrapeCity.Viewer.Common.Model.ViewType
            Public Zoom As Single
        End Class
        Public Class clsToolbar
            Public ReadOnly ToolStrip As New ToolStrip
        End Class
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Export.Pdf.Section
    Public Enum PdfPermissions
        None = 0
    End Enum
    Public Class PdfExport
        Inherits System.ComponentModel.Component
        Public ReadOnly Security As New clsSecurity
        Public Class clsSecurity
            Public Permissions As PdfPermissions
        End Class
        Public Sub Export(ByVal doc As ActiveReports.Document.SectionDocument, ByVal strPath As String)
        End Sub
    End Class
End Namespace
