' Stands in for the host's Page coclass (Carto): the paper of a page layout.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class Page
        Implements IPage

        Private m_formID As esriPageFormID = esriPageFormID.esriPageFormLetter
        Private m_orientation As Short = 1
        Private m_units As esriUnits = esriUnits.esriInches
        Private m_mapping As esriPageToPrinterMapping = esriPageToPrinterMapping.esriPageMappingScale
        Private m_stretch As Boolean
        Private m_customWidth As Double = 8.5, m_customHeight As Double = 11
        Private m_printerWidth As Double = 8.5, m_printerHeight As Double = 11

        Public Property FormID As esriPageFormID Implements IPage.FormID
            Get
                Return m_formID
            End Get
            Set(value As esriPageFormID)
                m_formID = value
            End Set
        End Property

        ''' <summary>1 portrait, 2 landscape.</summary>
        Public Property Orientation As Short Implements IPage.Orientation
            Get
                Return m_orientation
            End Get
            Set(value As Short)
                m_orientation = value
            End Set
        End Property

        Public Property Units As esriUnits Implements IPage.Units
            Get
                Return m_units
            End Get
            Set(value As esriUnits)
                m_units = value
            End Set
        End Property

        Public Property PageToPrinterMapping As esriPageToPrinterMapping Implements IPage.PageToPrinterMapping
            Get
                Return m_mapping
            End Get
            Set(value As esriPageToPrinterMapping)
                m_mapping = value
            End Set
        End Property

        ''' <summary>
        ''' This flag is only stored: changing the page size here never moves or resizes elements,
        ''' whereas the host scales the graphics with the page when this is True.
        ''' </summary>
        Public Property StretchGraphicsWithPage As Boolean Implements IPage.StretchGraphicsWithPage
            Get
                Return m_stretch
            End Get
            Set(value As Boolean)
                m_stretch = value
            End Set
        End Property

        Private Shared Function InchesPer(u As esriUnits) As Double
            Select Case u
                Case esriUnits.esriCentimeters : Return 1 / 2.54
                Case esriUnits.esriMillimeters : Return 1 / 25.4
                Case esriUnits.esriPoints : Return 1 / 72
                ' Any unit other than centimeters, millimeters and points counts as inches here,
                ' so a page in feet or meters gets inch numbers. The host converts each page unit
                ' it supports.
                Case Else : Return 1
            End Select
        End Function

        ''' <summary>The page's size in its units, as it lies (landscape swaps standard forms).</summary>
        Public Sub QuerySize(ByRef Width As Double, ByRef Height As Double) Implements IPage.QuerySize
            Dim w, h As Double
            Select Case m_formID
                Case esriPageFormID.esriPageFormLegal : w = 8.5 : h = 14
                Case esriPageFormID.esriPageFormTabloid : w = 11 : h = 17
                Case esriPageFormID.esriPageFormC : w = 17 : h = 22
                Case esriPageFormID.esriPageFormD : w = 22 : h = 34
                Case esriPageFormID.esriPageFormE : w = 34 : h = 44
                Case esriPageFormID.esriPageFormA5 : w = 5.83 : h = 8.27
                Case esriPageFormID.esriPageFormA4 : w = 8.27 : h = 11.69
                Case esriPageFormID.esriPageFormA3 : w = 11.69 : h = 16.54
                Case esriPageFormID.esriPageFormA2 : w = 16.54 : h = 23.39
                Case esriPageFormID.esriPageFormA1 : w = 23.39 : h = 33.11
                Case esriPageFormID.esriPageFormA0 : w = 33.11 : h = 46.81
                Case esriPageFormID.esriPageFormSameAsPrinter : w = m_printerWidth : h = m_printerHeight
                Case esriPageFormID.esriPageFormCUSTOM
                    Width = m_customWidth : Height = m_customHeight
                    Return
                Case Else : w = 8.5 : h = 11
            End Select
            If m_orientation = 2 AndAlso m_formID <> esriPageFormID.esriPageFormSameAsPrinter Then
                Dim s = w : w = h : h = s
            End If
            Width = w / InchesPer(m_units) : Height = h / InchesPer(m_units)
        End Sub

        Public Sub PutCustomSize(Width As Double, Height As Double) Implements IPage.PutCustomSize
            m_formID = esriPageFormID.esriPageFormCUSTOM
            m_customWidth = Width : m_customHeight = Height
        End Sub

        ''' <summary>Takes the printer's paper size (for a page of the printer's form).</summary>
        Public Sub PrinterChanged(printer As IPrinter)
            If printer Is Nothing OrElse printer.Paper Is Nothing Then Return
            printer.Paper.QueryPaperSize(m_printerWidth, m_printerHeight)
        End Sub

        ''' <summary>The number of sheets the page needs on the printer: several when tiled, else one.</summary>
        Public Sub PrinterPageCount(printer As IPrinter, overlap As Double, ByRef pageCount As Short) Implements IPage.PrinterPageCount
            pageCount = 1
            If m_mapping <> esriPageToPrinterMapping.esriPageMappingTile OrElse printer Is Nothing Then Return
            Dim w, h, pw, ph As Double
            QuerySize(w, h)
            w *= InchesPer(m_units) : h *= InchesPer(m_units)
            printer.Paper.QueryPaperSize(pw, ph)
            pageCount = CShort(Math.Ceiling((w - overlap) / Math.Max(0.1, pw - overlap)) * Math.Ceiling((h - overlap) / Math.Max(0.1, ph - overlap)))
        End Sub

        ''' <summary>The page's size in inches (as it lies) and the part of it sheet n of the printer shows: the whole page
        ''' unless tiled; tiles run row by row from the top left, a paper size each.</summary>
        Private Function SheetPart(printer As IPrinter, currentPage As Short, overlap As Double) As Double()
            Dim w, h, pw, ph As Double
            QuerySize(w, h)
            w *= InchesPer(m_units) : h *= InchesPer(m_units)
            If m_mapping <> esriPageToPrinterMapping.esriPageMappingTile OrElse printer Is Nothing Then Return {w, h, 0, 0, w, h}
            printer.Paper.QueryPaperSize(pw, ph)
            Dim stepX = Math.Max(0.1, pw - overlap), stepY = Math.Max(0.1, ph - overlap)
            Dim cols = CInt(Math.Max(1, Math.Ceiling((w - overlap) / stepX)))
            Dim i = Math.Max(1, CInt(currentPage)) - 1
            Dim x0 = (i Mod cols) * stepX, yTop = h - (i \ cols) * stepY
            Return {w, h, x0, Math.Max(0, yTop - ph), Math.Min(w, x0 + pw), yTop}
        End Function

        ''' <summary>The pixels sheet n takes on the printer's paper at the resolution: the page scaled to the paper
        ''' (Scale), or at its size cut to the paper (Crop, Tile).</summary>
        Public Sub GetDeviceBounds(printer As IPrinter, currentPage As Short, overlap As Double, resolution As Short, deviceBounds As IEnvelope) Implements IPage.GetDeviceBounds
            Dim part = SheetPart(printer, currentPage, overlap)
            Dim pw = part(4) - part(2), ph = part(5) - part(3)
            If printer IsNot Nothing Then
                Dim paperW, paperH As Double
                printer.Paper.QueryPaperSize(paperW, paperH)
                If m_mapping = esriPageToPrinterMapping.esriPageMappingScale Then
                    Dim f = Math.Min(paperW / pw, paperH / ph)
                    pw *= f : ph *= f
                Else
                    pw = Math.Min(pw, paperW) : ph = Math.Min(ph, paperH)
                End If
            End If
            deviceBounds.PutCoords(0, 0, pw * resolution, ph * resolution)
        End Sub

        ''' <summary>The part of the page (in page units) sheet n shows.</summary>
        Public Sub GetPageBounds(printer As IPrinter, currentPage As Short, overlap As Double, pageBounds As IEnvelope) Implements IPage.GetPageBounds
            Dim part = SheetPart(printer, currentPage, overlap)
            Dim u = InchesPer(m_units)
            pageBounds.PutCoords(part(2) / u, part(3) / u, part(4) / u, part(5) / u)
        End Sub
    End Class

    <Serializable>
    Public Class PageClass
        Inherits Page
    End Class

End Namespace
