Namespace My.Resources

    'Classe de ressources fortement typée pour Resources.resx (les images des boutons et de l'écran
    'de démarrage).
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Magister.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property aide() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("aide", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dulcinee() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dulcinee", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property email_pc003() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("email_pc003", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property go() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("go", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property microsoft_excel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("microsoft_excel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property poubelle() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("poubelle", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pridatra() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pridatra", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property updown() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("updown", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property word1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("word1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
