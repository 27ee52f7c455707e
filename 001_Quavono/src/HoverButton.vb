''' <summary>
''' Bouton à image des barres d'outils : image et couleurs de survol, image grisée quand il est
''' désactivé, couleur de fond quand il est sélectionné, bordure optionnelle.
''' </summary>
Public Class HoverButton
    Inherits System.Windows.Forms.Button

    ''' <summary>
    ''' _image keeps the normal image apart from MyBase.Image, because ShowImage overwrites
    ''' MyBase.Image with whichever of the three images fits the current state.
    ''' </summary>
    Private _image As Image
    Private _hoverImage As Image
    Private _disabledImage As Image
    Private _border As Boolean = True
    Private _borderColor As Color = Color.Gray
    Private _selected As Boolean
    Private _selectedColor As Color = Color.LightGray
    Private _hovering As Boolean
    ''' <summary>
    ''' normalBackColor is the back colour to go back to after hover or selection; Selected and
    ''' OnMouseEnter write it, and EndHover and Selected = False read it.
    ''' </summary>
    Private normalBackColor As Color
    Private normalForeColor As Color

    Public Property GroupKey As String
    Public Property HoverColor As Color = Color.Empty
    Public Property HoverForeColor As Color = Color.Empty

    Public Sub New()
        MyBase.New()
        ' FlatAppearance settings (border size, border colour, MouseOverBackColor) only take
        ' effect in the flat style; the one-pixel border matches the default _border = True.
        Me.FlatStyle = FlatStyle.Flat
        Me.FlatAppearance.BorderSize = 1
        Me.FlatAppearance.BorderColor = _borderColor
    End Sub

    ''' <summary>
    ''' Image normale ; l'image affichée est celle de l'état du bouton (désactivé, survolé, normal).
    ''' </summary>
    Public Shadows Property Image As Image
        Get
            Return _image
        End Get
        Set(value As Image)
            _image = value
            ShowImage()
        End Set
    End Property

    Public Property HoverImage As Image
        Get
            Return _hoverImage
        End Get
        Set(value As Image)
            _hoverImage = value
            ShowImage()
        End Set
    End Property

    Public Property DisabledImage As Image
        Get
            Return _disabledImage
        End Get
        Set(value As Image)
            _disabledImage = value
            ShowImage()
        End Set
    End Property

    Private Sub ShowImage()
        ' Disabled wins over hover, and hover over normal; a missing disabled or hover image falls
        ' through to the next case, so a button with only Image set shows that image in every
        ' state.
        If Not Me.Enabled And _disabledImage IsNot Nothing Then
            MyBase.Image = _disabledImage
        ElseIf _hovering And _hoverImage IsNot Nothing Then
            MyBase.Image = _hoverImage
        Else
            MyBase.Image = _image
        End If
    End Sub

    Public Property Border As Boolean
        Get
            Return _border
        End Get
        Set(value As Boolean)
            _border = value
            ' Hiding the border sets its width to 0 and leaves the colour alone, so BorderColor is
            ' still there when the border is shown again.
            Me.FlatAppearance.BorderSize = If(value, 1, 0)
        End Set
    End Property

    Public Property BorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            _borderColor = value
            ' An empty colour is stored but not applied, so the border keeps its last visible
            ' colour.
            If Not value.IsEmpty Then Me.FlatAppearance.BorderColor = value
        End Set
    End Property

    Public Property SelectedColor As Color
        Get
            Return _selectedColor
        End Get
        Set(value As Color)
            _selectedColor = value
            ' Applied at once only while selected; otherwise it takes effect at the next Selected
            ' = True.
            If _selected And Not value.IsEmpty Then Me.BackColor = value
        End Set
    End Property

    ' Sélectionné : le fond prend SelectedColor ; désélectionné : il reprend sa couleur d'avant
    Public Property Selected As Boolean
        Get
            Return _selected
        End Get
        Set(value As Boolean)
            ' Returning on an unchanged value keeps a second True from overwriting normalBackColor
            ' with the selection colour.
            If value = _selected Then Return
            If value Then
                normalBackColor = Me.BackColor
                _selected = True
                If Not _selectedColor.IsEmpty Then Me.BackColor = _selectedColor
            Else
                _selected = False
                Me.BackColor = normalBackColor
            End If
        End Set
    End Property

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        If Me.Enabled And Not _hovering Then
            _hovering = True
            ShowImage()
            If Not HoverColor.IsEmpty Then
                ' While selected, the back colour is the selection colour, so it is not saved;
                ' normalBackColor keeps the colour from before selection.
                If Not _selected Then normalBackColor = Me.BackColor
                Me.BackColor = HoverColor
                ' MouseOverBackColor is set too, so the flat style's own hover painting uses the
                ' same colour.
                Me.FlatAppearance.MouseOverBackColor = HoverColor
            End If
            If Not HoverForeColor.IsEmpty Then
                normalForeColor = Me.ForeColor
                Me.ForeColor = HoverForeColor
            End If
        End If
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        EndHover()
        MyBase.OnMouseLeave(e)
    End Sub

    Private Sub EndHover()
        If Not _hovering Then Return
        _hovering = False
        ShowImage()
        ' A button that is still selected gets its selection colour back instead of the saved one,
        ' so leaving it does not undo its selected look.
        If Not HoverColor.IsEmpty Then Me.BackColor = If(_selected And Not _selectedColor.IsEmpty, _selectedColor, normalBackColor)
        If Not HoverForeColor.IsEmpty Then Me.ForeColor = normalForeColor
    End Sub

    ' Désactivé : l'image grisée remplace l'image ; réactivé : l'image revient
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        ' Hover colours and image are cleared at once when the button is disabled, before
        ' ShowImage picks the disabled image.
        If Not Me.Enabled Then EndHover()
        ShowImage()
        MyBase.OnEnabledChanged(e)
    End Sub

End Class
