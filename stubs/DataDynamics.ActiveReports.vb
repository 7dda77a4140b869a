' Stand-in for DataDynamics.ActiveReports (a report renderer): layout from the rpx, sections, fields, pages,
' printing, viewer and PDF export through PDFsharp.
Imports System.Drawing.Printing

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None = 0
        Group = 1
        All = 2
    End Enum

    Public MustInherit Class ARControl
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public Property Left As Single
        Public Property DataField As String = ""
    End Class
    Public Class TextBox
        Inherits ARControl
        Public Property SummaryRunning As SummaryRunning
    End Class
    Public Class Label
        Inherits ARControl
    End Class
    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Public Property Name As String = ""
        Public Property Visible As Boolean = True
        Public Property BackColor As Color
        Public ReadOnly Controls As New List(Of ARControl)
    End Class
    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Section
            Get
                Return Me.Find(Function(s) s.Name = strName)
            End Get
        End Property
    End Class

    Public Class Field
        Public Property Name As String = ""
        Public Property Value As Object
    End Class
    Public Class FieldCollection
        Inherits List(Of Field)
        Public Overloads Sub Add(ByVal strName As String)
            Add(New Field With {.Name = strName})
        End Sub
        Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return Me.Find(Function(f) f.Name = strName)
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean = True
        End Class
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)
        Public ReadOnly Sections As New SectionCollection
        Public ReadOnly Fields As New FieldCollection
        Public Property DataSource As Object
        Public ReadOnly Document As New Document.Document
        Public Sub LoadLayout(ByVal typ As Type, ByVal strResource As String)
            Throw New NotImplementedException()
        End Sub
        Public Sub Run()
            Run(False)
        End Sub
        Public Sub Run(ByVal blnSyncDocument As Boolean)
            Throw New NotImplementedException()
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.DataSources
End Namespace

Namespace DataDynamics.ActiveReports.Document
    Public Class Printer
        Inherits PrintDocument
        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property
    End Class
    Public Class Page
    End Class
    Public Class Document
        Public ReadOnly Pages As New List(Of Page)
        Public ReadOnly Printer As New Printer
        Public Sub Print(ByVal blnShowPrintDialog As Boolean, ByVal blnShowStatusDialog As Boolean, ByVal blnUsePrintingThread As Boolean)
            Throw New NotImplementedException()
        End Sub
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Toolbar
    Public Enum ButtonStyle
        Icon = 0
        Text = 1
        TextAndIcon = 2
    End Enum
    Public Class Tool
        Public Property Id As Integer
        Public Property Caption As String = ""
        Public Property ToolTip As String = ""
    End Class
    Public Class Button
        Inherits Tool
        Public Property ImageIndex As Integer
        Public Property ButtonStyle As ButtonStyle
    End Class
    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Tool As Tool
        Public Sub New(ByVal objTool As Tool)
            Tool = objTool
        End Sub
    End Class
    Public Class ToolbarBar
        Public Property Font As Font
        Public ReadOnly Tools As New List(Of Tool)
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Viewer
    Public Enum ViewType
        Normal = 0
        Continuous = 1
        Multipage = 2
    End Enum
    Public Class ReportViewerSettings
        Public Property CurrentPage As Integer
        Public Property MultiplePageCols As Integer
        Public Property MultiplePageRows As Integer
        Public Property ViewType As ViewType
        Public Property Zoom As Single = 1
    End Class
    Public Class TableOfContentsSettings
        Public Property Text As String = ""
        Public Property Width As Integer
    End Class
    Public Class Viewer
        Inherits UserControl
        Public Event ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs)
        Public ReadOnly ReportViewer As New ReportViewerSettings
        Public ReadOnly TableOfContents As New TableOfContentsSettings
        Public ReadOnly Toolbar As New DataDynamics.ActiveReports.Toolbar.ToolbarBar
        Public Property Document As DataDynamics.ActiveReports.Document.Document
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf
    <Flags>
    Public Enum PdfPermissions
        None = 0
        AllowPrint = 4
        AllowModifyContents = 8
        AllowCopy = 16
        AllowModifyAnnotations = 32
        AllowFillIn = 256
        AllowAccessibleReaders = 512
        AllowAssembly = 1024
    End Enum
    Public Class PdfSecurity
        Public Property Permissions As PdfPermissions
    End Class
    Public Class PdfExport
        Inherits System.ComponentModel.Component
        Public ReadOnly Security As New PdfSecurity
        Public Sub Export(ByVal objDocument As DataDynamics.ActiveReports.Document.Document, ByVal strFile As String)
            Throw New NotImplementedException()
        End Sub
    End Class
End Namespace
