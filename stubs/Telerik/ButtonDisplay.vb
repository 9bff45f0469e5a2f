' Stand-in for Telerik WinControls (see Controls.vb): how a RadButton shows its text and image,
' as the cubes of the manual-trading panel switch between prices and currency flags.
Namespace Telerik.WinControls.UI

    Partial Public Class RadButton

        Private mDisplayStyle As DisplayStyle = DisplayStyle.ImageAndText
        Private mText As String = ""

        ''' <summary>Image and None show no text; the text is kept for when the style changes back.</summary>
        Public Property DisplayStyle As DisplayStyle
            Get
                Return mDisplayStyle
            End Get
            Set(value As DisplayStyle)
                mDisplayStyle = value
                Text = mText
                Invalidate()
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = value
                MyBase.Text = If(mDisplayStyle = DisplayStyle.Image OrElse mDisplayStyle = DisplayStyle.None, "", value)
            End Set
        End Property

        Public Property ImageAlignment As ContentAlignment
            Get
                Return ImageAlign
            End Get
            Set(value As ContentAlignment)
                ImageAlign = value
            End Set
        End Property

        Public Property TextAlignment As ContentAlignment
            Get
                Return TextAlign
            End Get
            Set(value As ContentAlignment)
                TextAlign = value
            End Set
        End Property
    End Class

End Namespace
