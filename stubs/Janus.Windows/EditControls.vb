' Stand-in for Janus.Windows.EditControls (part of the commercial Janus control library, not
' served by any registry): the buttons, check boxes, radio buttons, combo box, group box and
' progress bar are their Windows Forms counterparts. Styles are kept and change nothing.
Namespace Janus.Windows.EditControls

    Public Enum ImageHorizontalAlignment
        Far = 1
    End Enum

    Public Enum FrameStyle
        Etched = 2
        Top = 3
        Bottom = 4
    End Enum

    ''' <summary>A push button that can show an icon scaled to ImageSize.</summary>
    Public Class UIButton
        Inherits Button

        Private mIcon As Icon
        Private mImage As Image
        Private mImageSize As Size = New Size(16, 16)
        Private mAlignment As ImageHorizontalAlignment

        Public Sub New()
            TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub

        Public Property OfficeColorScheme As Janus.Windows.UI.OfficeColorScheme
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public Property Icon As Icon
            Get
                Return mIcon
            End Get
            Set(ByVal value As Icon)
                mIcon = value
                ShowImage()
            End Set
        End Property

        Public Shadows Property Image As Image
            Get
                Return mImage
            End Get
            Set(ByVal value As Image)
                mImage = value
                ShowImage()
            End Set
        End Property

        Public Property ImageSize As Size
            Get
                Return mImageSize
            End Get
            Set(ByVal value As Size)
                mImageSize = value
                ShowImage()
            End Set
        End Property

        ''' <summary>Far puts the image after the text; otherwise it comes first.</summary>
        Public Property ImageHorizontalAlignment As ImageHorizontalAlignment
            Get
                Return mAlignment
            End Get
            Set(ByVal value As ImageHorizontalAlignment)
                mAlignment = value
                TextImageRelation = If(value = ImageHorizontalAlignment.Far, TextImageRelation.TextBeforeImage, TextImageRelation.ImageBeforeText)
            End Set
        End Property

        Private Sub ShowImage()
            Try
                If mIcon IsNot Nothing Then
                    Using sized As New Icon(mIcon, mImageSize)
                        MyBase.Image = sized.ToBitmap()
                    End Using
                ElseIf mImage IsNot Nothing Then
                    If mImage.Width > mImageSize.Width OrElse mImage.Height > mImageSize.Height Then
                        MyBase.Image = New Bitmap(mImage, mImageSize)
                    Else
                        MyBase.Image = mImage
                    End If
                Else
                    MyBase.Image = Nothing
                End If
            Catch ex As ArgumentException
                MyBase.Image = mImage
            End Try
        End Sub
    End Class

    Public Class UICheckBox
        Inherits CheckBox

        ''' <summary>
        ''' ShowFocusRectangle is only kept here, so the focus cue is always drawn as CheckBox draws
        ''' it, while in Janus False hides the focus rectangle.
        ''' </summary>
        Public Property ShowFocusRectangle As Boolean = True
        Public Property OfficeColorScheme As Janus.Windows.UI.OfficeColorScheme
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
    End Class

    Public Class UIRadioButton
        Inherits RadioButton
    End Class

    Public Class UIComboBox
        Inherits ComboBox

        Public Property OfficeColorScheme As Janus.Windows.UI.OfficeColorScheme
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
    End Class

    Public Class UIGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        ''' <summary>
        ''' FrameStyle is only kept here, so the frame is always GroupBox's own, while Janus draws
        ''' the frame in the style chosen.
        ''' </summary>
        Public Property FrameStyle As FrameStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub
    End Class

    Public Class UIProgressBar
        Inherits ProgressBar

        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
    End Class

End Namespace
