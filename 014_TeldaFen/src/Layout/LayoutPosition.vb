' Abstract base for where a ControlItem sits on a screen. Each subclass writes and reads its own
' XML, and ParentControl links back to the owning item, which ControlItem sets before
' deserializing.
Option Explicit On
Option Strict On

Imports System.Xml
Imports TeldaFen.Layout

Namespace Layout

    Public MustInherit Class LayoutPosition
        Private _ParentControl As ControlItem

        Public MustOverride Overloads Sub Serialize(ByRef xw As XmlWriter)
        Public MustOverride Overloads Sub Deserialize(ByRef reader As XmlReader)

        Friend Property ParentControl() As ControlItem
            Get
                Return _ParentControl
            End Get
            Set(ByVal Value As ControlItem)
                _ParentControl = Value
            End Set
        End Property

    End Class

End Namespace
