' Gives an OutlookBarBand its design-time behavior: Initialize remembers the band, and
' AssociatedComponents then reports the band's Items, so the designer host copies or deletes them
' together with the band.
Imports System.Design
Imports System.ComponentModel

Namespace Windows.Forms
    ''' <summary>
    ''' The <see cref="OutlookBarBandDesigner"/> provides the design time experience for the <see cref="OutlookBarBand"/>
    ''' </summary>
    Public Class OutlookBarBandDesigner
        Inherits System.Windows.Forms.Design.ControlDesigner

        ''' <summary>
        ''' Set only when Initialize receives an OutlookBarBand; otherwise it stays Nothing and
        ''' AssociatedComponents falls back to the base list.
        ''' </summary>
        Private _band As OutlookBarBand = Nothing
#Region " CTOR "

        Public Sub New()

        End Sub

#End Region

#Region " Overrides "

        Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
            MyBase.Initialize(component)

            If TypeOf component Is OutlookBarBand Then
                _band = CType(component, OutlookBarBand)
            End If
        End Sub

        Public Overrides ReadOnly Property AssociatedComponents() As System.Collections.ICollection
            Get
                If (Not _band Is Nothing) Then
                    Return _band.Items
                End If
                Return MyBase.AssociatedComponents
            End Get
        End Property

#End Region

    End Class

End Namespace
