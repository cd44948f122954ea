''' <summary>
''' Anchors a layout element: for each page the element is moved so that one of its nine
''' positions (corners, sides' middles, centre) lies at an offset from a position on the page or
''' on another element of the layout, mirrored left to right on even pages where that is set.
''' </summary>
<ComClass(FENDEVEXAnchorManager.ClassId, FENDEVEXAnchorManager.InterfaceId, FENDEVEXAnchorManager.EventsId), _
ProgId("FENDEVEXAnchor.FENDEVEXAnchorManager")> _
Public Class FENDEVEXAnchorManager

#Region "COM GUIDs"
    Public Const ClassId As String = "14E31EC0-1442-49F5-9D2A-8DA5BC42FDFE"
    Public Const InterfaceId As String = "13DF0FF1-FA0B-42EA-9BB4-03A0C50E05E4"
    Public Const EventsId As String = "6B63E31A-3231-461B-8772-D8757C9A9A3D"
#End Region

    Private Const PAGE_TARGET As String = "<Page>"

    Private m_bElementSet As Boolean
    Private m_pElement As IElement
    Private m_sAnchorTo As String
    Private m_sAnchorToPosition As String
    Private m_sElementPosition As String
    Private m_dXOffset As Double
    Private m_dYOffset As Double
    Private m_bMirrorEvenPages As Boolean

    Public Sub New()
        MyBase.New()
        m_bElementSet = False
    End Sub

    Public Sub Reset()
        m_pElement = Nothing
        m_bElementSet = False
    End Sub

    ''' <summary>
    ''' Reads the element's anchor properties. A failure is shown in a dialog, not raised;
    ''' AnchorElement then raises until a SetAnchorElement succeeds.
    ''' </summary>
    Public Sub SetAnchorElement(ByRef Element As IElement)
        Dim pProperties As IPropertySet

        Try
            m_bElementSet = False
            pProperties = GetElementProperties(Element, ANCHOR_PROPERTIES, "Element has no anchor properties.")
            m_pElement = Element
            m_sAnchorTo = pProperties.GetProperty("AnchorTo")
            m_sAnchorToPosition = pProperties.GetProperty("AnchorToPosition")
            m_sElementPosition = pProperties.GetProperty("ElementPosition")
            m_dXOffset = pProperties.GetProperty("XOffset")
            m_dYOffset = pProperties.GetProperty("YOffset")
            m_bMirrorEvenPages = pProperties.GetProperty("MirrorEvenPages")
            m_bElementSet = True
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize anchor properties." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Function IsAnchorElement(ByRef Element As IElement) As Boolean
        IsAnchorElement = HasElementProperties(Element, ANCHOR_PROPERTIES)
    End Function

    ''' <summary>0 low, 1 medium, 2 high: the renderer anchors high first, low last.</summary>
    Public Function AnchorPriority(ByRef Element As IElement) As Integer
        AnchorPriority = CInt(GetElementProperties(Element, ANCHOR_PROPERTIES, "Element has no anchor properties.").GetProperty("AnchorPriority"))
    End Function

    ''' <summary>
    ''' Works without SetAnchorElement: the element has anchor properties and is anchored to the
    ''' page or to another element of the layout.
    ''' </summary>
    Public Function CanAnchor(ByRef Element As IElement) As Boolean
        Dim sAnchorTo As String
        Dim pTarget As IElement

        CanAnchor = False
        If HasElementProperties(Element, ANCHOR_PROPERTIES) = False Then Exit Function
        Try
            sAnchorTo = GetElementProperties(Element, ANCHOR_PROPERTIES).GetProperty("AnchorTo")
            If sAnchorTo = PAGE_TARGET Then
                CanAnchor = True
            Else
                pTarget = FindLayoutElement(sAnchorTo)
                CanAnchor = Not pTarget Is Nothing And Not pTarget Is Element
            End If
        Catch ex As Exception
            CanAnchor = False
        End Try
    End Function

    Public Function MakeAnchorProperties() As IPropertySet
        MakeAnchorProperties = NewAnchorProperties()
    End Function

    Public Sub AddAnchorProperties(ByRef Element As IElement, ByRef AnchorProperties As IPropertySet)
        SetElementProperties(Element, ANCHOR_PROPERTIES, AnchorProperties)
    End Sub

    Public Sub RemoveAnchorProperties(ByRef Element As IElement)
        DeleteElementProperties(Element, ANCHOR_PROPERTIES)
    End Sub

    ''' <summary>
    ''' Moves the element to its anchor position for a page (of the section, in a book). A failure
    ''' leaves the element where it is and is reported in a dialog.
    ''' </summary>
    Public Sub AnchorElement(ByRef PageNumber As Integer)
        Dim pPageLayout As IPageLayout
        Dim pDisplay As IDisplay
        Dim pTargetBounds As IEnvelope
        Dim pElementBounds As IEnvelope
        Dim pTarget As IElement
        Dim pGeometry As IGeometry
        Dim dWidth As Double, dHeight As Double
        Dim dTargetX As Double, dTargetY As Double
        Dim dElementX As Double, dElementY As Double
        Dim dXOffset As Double
        Dim bMirror As Boolean

        Try
            If m_bElementSet = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXAnchorManager.AnchorElement", "Anchor element has not been set.")
            End If
            pPageLayout = ActivePageLayout()
            pDisplay = CType(pPageLayout, IActiveView).ScreenDisplay

            pTargetBounds = New Envelope
            If m_sAnchorTo = PAGE_TARGET Then
                pPageLayout.Page.QuerySize(dWidth, dHeight)
                pTargetBounds.PutCoords(0, 0, dWidth, dHeight)
            Else
                pTarget = FindLayoutElement(m_sAnchorTo)
                If pTarget Is Nothing Or pTarget Is m_pElement Then
                    Err.Raise(vbObjectError + 513, "FENDEVEXAnchorManager.AnchorElement", "Element '" & m_sAnchorTo & "' to anchor to not found on the layout.")
                End If
                pTarget.QueryBounds(pDisplay, pTargetBounds)
            End If
            pElementBounds = New Envelope
            m_pElement.QueryBounds(pDisplay, pElementBounds)

            bMirror = m_bMirrorEvenPages And PageNumber Mod 2 = 0
            dXOffset = If(bMirror, -m_dXOffset, m_dXOffset)
            PositionOf(pTargetBounds, m_sAnchorToPosition, bMirror, dTargetX, dTargetY)
            PositionOf(pElementBounds, m_sElementPosition, bMirror, dElementX, dElementY)

            pGeometry = CType(m_pElement.Geometry, IClone).Clone
            CType(pGeometry, ITransform2D).Move(dTargetX + dXOffset - dElementX, dTargetY + m_dYOffset - dElementY)
            m_pElement.Geometry = pGeometry
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to anchor an element." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>The point of a named position on an envelope; mirrored, left and right change places.</summary>
    Private Sub PositionOf(ByVal pBounds As IEnvelope, ByVal sPosition As String, ByVal bMirror As Boolean, ByRef X As Double, ByRef Y As Double)
        Dim dFractionX As Double
        Dim dFractionY As Double

        Select Case sPosition
            Case "TopLeft", "Left", "BottomLeft" : dFractionX = 0
            Case "Top", "Center", "Bottom" : dFractionX = 0.5
            Case "TopRight", "Right", "BottomRight" : dFractionX = 1
            Case Else
                Err.Raise(vbObjectError + 513, "FENDEVEXAnchorManager.PositionOf", "'" & sPosition & "' is no anchor position.")
        End Select
        Select Case sPosition
            Case "TopLeft", "Top", "TopRight" : dFractionY = 1
            Case "Left", "Center", "Right" : dFractionY = 0.5
            Case Else : dFractionY = 0
        End Select
        If bMirror Then dFractionX = 1 - dFractionX
        X = pBounds.XMin + dFractionX * pBounds.Width
        Y = pBounds.YMin + dFractionY * pBounds.Height
    End Sub

End Class
