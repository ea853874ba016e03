' Design-time behavior for a wizard page control. The page may only be placed inside a
' WizardControl, and it cannot be resized by handles. Its protected drag-and-drop handlers are
' exposed as Friend methods, so other designer code in the assembly can forward drag events to it.
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.Design.Behavior

Namespace Windows.Forms.Design
    Friend Class WizardPageDesigner : Inherits ScrollableControlDesigner
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Nothing, or any parent whose component is not a WizardControl, is refused.
        ''' </summary>
        Public Overrides Function CanBeParentedTo(ByVal parentDesigner As IDesigner) As Boolean
            If parentDesigner IsNot Nothing Then
                Return TypeOf parentDesigner.Component Is WizardControl
            End If
            Return False
        End Function

        ''' <summary>
        ''' OnSetCursor runs first so that Cursor.Current holds the cursor this designer chooses.
        ''' The glyph is built with empty bounds.
        ''' </summary>
        Protected Overrides Function GetControlGlyph( _
            ByVal selectionType As GlyphSelectionType _
        ) As ControlBodyGlyph
            OnSetCursor()
            Return New ControlBodyGlyph( _
                Rectangle.Empty, _
                Cursor.Current, _
                Control, _
                Me _
            )
        End Function

        Friend Sub OnDragDropInternal(ByVal de As DragEventArgs)
            OnDragDrop(de)
        End Sub

        Friend Sub OnDragEnterInternal(ByVal de As DragEventArgs)
            OnDragEnter(de)
        End Sub

        Friend Sub OnDragLeaveInternal(ByVal e As EventArgs)
            OnDragLeave(e)
        End Sub

        Friend Sub OnDragOverInternal(ByVal e As DragEventArgs)
            OnDragOver(e)
        End Sub

        Friend Sub OnGiveFeedbackInternal(ByVal e As GiveFeedbackEventArgs)
            OnGiveFeedback(e)
        End Sub

        ''' <summary>
        ''' Keeps the base rules but clears every sizing flag, so no resize handles appear on the
        ''' page.
        ''' </summary>
        Public Overrides ReadOnly Property SelectionRules() As SelectionRules
            Get
                Dim rules As SelectionRules = MyBase.SelectionRules
                rules = rules And (Not Global.System.Windows.Forms.Design.SelectionRules.AllSizeable)
                Return rules
            End Get
        End Property

    End Class
End Namespace
