Namespace My.Resources

    'The program's spoken prompts, WAV streams for My.Computer.Audio.Play.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("miriVo.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Brak_aktywnych_glosowan() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Brak_aktywnych_glosowan")
            End Get
        End Property

        Friend ReadOnly Property Zgloszono_sie_do_dyskusji() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Zgloszono_sie_do_dyskusji")
            End Get
        End Property

        Friend ReadOnly Property Zrezygnowano_z_udzialu_w_dyskusji() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Zrezygnowano_z_udzialu_w_dyskusji")
            End Get
        End Property

        Friend ReadOnly Property Zaglosowano_ZA() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Zaglosowano_ZA")
            End Get
        End Property

        Friend ReadOnly Property Zaglosowano_Przeciw() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Zaglosowano_Przeciw")
            End Get
        End Property

        Friend ReadOnly Property Wstrzymano_sie_od_glosu() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Wstrzymano_sie_od_glosu")
            End Get
        End Property

        Friend ReadOnly Property Glosowanie_aktywne___oddaj_swoj_glos() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Glosowanie_aktywne___oddaj_swoj_glos")
            End Get
        End Property

        Friend ReadOnly Property Witamy_w_systemie_ralreRo() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Witamy_w_systemie_ralreRo")
            End Get
        End Property

        Friend ReadOnly Property Bledny_login_lub_haslo___sprobuj_ponownie() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Bledny_login_lub_haslo___sprobuj_ponownie")
            End Get
        End Property

        Friend ReadOnly Property Wprowadz_login() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Wprowadz_login")
            End Get
        End Property

        Friend ReadOnly Property Wprowadz_haslo() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Wprowadz_haslo")
            End Get
        End Property
    End Module
End Namespace
