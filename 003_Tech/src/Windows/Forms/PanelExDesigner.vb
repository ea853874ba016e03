' Designer for PanelEx that keeps the design-time grid hidden.
Imports System.Windows.Forms.Design
Namespace Windows.Forms
    ''' <summary>
    ''' PanelEx 的设计器,不显示网格
    ''' </summary>
    Public Class PanelExDesigner
        Inherits ParentControlDesigner

        Protected Overrides Property DrawGrid() As Boolean
            Get
                ' Always reports False, whatever was assigned through the setter.
                Return False
            End Get
            Set(ByVal Value As Boolean)
                MyBase.DrawGrid = Value
            End Set
        End Property
    End Class
End Namespace
