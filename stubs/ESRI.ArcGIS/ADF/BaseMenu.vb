' Stands in for the host SDK's BaseMenu and BaseToolbar (ADF.BaseClasses): a caption, a name and the items
' (ProgIDs, with a separator where BeginGroup was called) in the order they were added.
Namespace ESRI.ArcGIS.ADF.BaseClasses

    Public MustInherit Class BaseBar
        Protected m_barCaption As String = ""
        Protected m_barID As String = ""
        Private ReadOnly m_items As New List(Of KeyValuePair(Of String, Boolean))
        Private m_beginGroup As Boolean

        Protected Sub AddItem(progID As String)
            m_items.Add(New KeyValuePair(Of String, Boolean)(progID, m_beginGroup))
            m_beginGroup = False
        End Sub

        Protected Sub AddItem(uid As UID)
            AddItem(CStr(uid.Value))
        End Sub

        ''' <summary>The next item added starts a new group.</summary>
        Protected Sub BeginGroup()
            m_beginGroup = True
        End Sub

        Public ReadOnly Property Caption As String
            Get
                Return m_barCaption
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return m_barID
            End Get
        End Property

        Public ReadOnly Property ItemCount As Integer
            Get
                Return m_items.Count
            End Get
        End Property

        Public Sub GetItemInfo(pos As Integer, itemDef As IItemDef)
            itemDef.ID = m_items(pos).Key
            itemDef.Group = m_items(pos).Value
        End Sub
    End Class

    Public MustInherit Class BaseMenu
        Inherits BaseBar
        Implements IMenuDef

        Private ReadOnly Property MenuCaption As String Implements IMenuDef.Caption
            Get
                Return Caption
            End Get
        End Property

        Private ReadOnly Property MenuName As String Implements IMenuDef.Name
            Get
                Return Name
            End Get
        End Property

        Private ReadOnly Property MenuItemCount As Integer Implements IMenuDef.ItemCount
            Get
                Return ItemCount
            End Get
        End Property

        Private Sub MenuGetItemInfo(pos As Integer, itemDef As IItemDef) Implements IMenuDef.GetItemInfo
            GetItemInfo(pos, itemDef)
        End Sub
    End Class

    Public MustInherit Class BaseToolbar
        Inherits BaseBar
        Implements IToolBarDef

        Private ReadOnly Property BarCaption As String Implements IToolBarDef.Caption
            Get
                Return Caption
            End Get
        End Property

        Private ReadOnly Property BarName As String Implements IToolBarDef.Name
            Get
                Return Name
            End Get
        End Property

        Private ReadOnly Property BarItemCount As Integer Implements IToolBarDef.ItemCount
            Get
                Return ItemCount
            End Get
        End Property

        Private Sub BarGetItemInfo(pos As Integer, itemDef As IItemDef) Implements IToolBarDef.GetItemInfo
            GetItemInfo(pos, itemDef)
        End Sub
    End Class

End Namespace
