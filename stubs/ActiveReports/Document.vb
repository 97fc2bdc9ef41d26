' Stand-in for DataDynamics.ActiveReports.Document (ActiveReports 6, an outside report engine that
' can't be had): the pages an ActiveReport's Run made, and the printer they print on. Printer is a
' System.Drawing.Printing.PrintDocument that draws each page's controls at their places.
Imports System.Drawing.Printing

Namespace DataDynamics.ActiveReports.Document

    Public Class Document
        Friend ReadOnly Pages As New List(Of List(Of PageItem))
        Private ReadOnly m_Printer As Printer

        Friend Sub New()
            m_Printer = New Printer(Me)
        End Sub

        Public ReadOnly Property Printer As Printer
            Get
                Return m_Printer
            End Get
        End Property

        ''' <summary>
        ''' Prints the pages. The stand-in always prints on the calling thread, so the pages have gone
        ''' to the printer when it returns (usePrintingThread changes nothing).
        ''' </summary>
        Public Sub Print(showPrintDialog As Boolean, showPrintProgressDialog As Boolean, usePrintingThread As Boolean)
            If Pages.Count = 0 Then Return
            If showPrintDialog Then
                Using d As New PrintDialog() With {.Document = m_Printer, .UseEXDialog = True}
                    If d.ShowDialog() <> DialogResult.OK Then Return
                End Using
            End If
            If Not showPrintProgressDialog Then m_Printer.PrintController = New StandardPrintController()
            m_Printer.Print()
        End Sub
    End Class

    Public Class Printer
        Inherits PrintDocument

        Private ReadOnly m_Document As Document
        Private m_Page As Integer

        Friend Sub New(document As Document)
            m_Document = document
        End Sub

        ''' <summary>The printer's name (PrinterSettings.PrinterName); "" gives the default printer.</summary>
        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            m_Page = 0
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            If m_Page < m_Document.Pages.Count Then
                ' Mono places text in device units whatever the unit: points on a printer, pixels on a preview.
                Dim g = e.Graphics
                g.PageUnit = If(PrintController.IsPreview, GraphicsUnit.Pixel, GraphicsUnit.Point)
                For Each item In m_Document.Pages(m_Page)
                    item.Draw(g, If(PrintController.IsPreview, g.DpiX, 72), 0, 0)
                Next
            End If
            m_Page += 1
            e.HasMorePages = m_Page < m_Document.Pages.Count
        End Sub
    End Class

End Namespace
