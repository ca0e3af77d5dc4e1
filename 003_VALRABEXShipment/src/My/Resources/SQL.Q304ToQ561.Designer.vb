Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Class SQL

        Friend Shared ReadOnly Property Q304() As String
            Get
                Return ResourceManager.GetString("Q304", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q305() As String
            Get
                Return ResourceManager.GetString("Q305", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q306() As String
            Get
                Return ResourceManager.GetString("Q306", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q307() As String
            Get
                Return ResourceManager.GetString("Q307", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q308() As String
            Get
                Return ResourceManager.GetString("Q308", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q309() As String
            Get
                Return ResourceManager.GetString("Q309", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q31() As String
            Get
                Return ResourceManager.GetString("Q31", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q310() As String
            Get
                Return ResourceManager.GetString("Q310", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q311() As String
            Get
                Return ResourceManager.GetString("Q311", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q312() As String
            Get
                Return ResourceManager.GetString("Q312", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q313() As String
            Get
                Return ResourceManager.GetString("Q313", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q314() As String
            Get
                Return ResourceManager.GetString("Q314", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q315() As String
            Get
                Return ResourceManager.GetString("Q315", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q316() As String
            Get
                Return ResourceManager.GetString("Q316", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q317() As String
            Get
                Return ResourceManager.GetString("Q317", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q318() As String
            Get
                Return ResourceManager.GetString("Q318", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q319() As String
            Get
                Return ResourceManager.GetString("Q319", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q32() As String
            Get
                Return ResourceManager.GetString("Q32", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q320() As String
            Get
                Return ResourceManager.GetString("Q320", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q321() As String
            Get
                Return ResourceManager.GetString("Q321", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q322() As String
            Get
                Return ResourceManager.GetString("Q322", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q323() As String
            Get
                Return ResourceManager.GetString("Q323", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q324() As String
            Get
                Return ResourceManager.GetString("Q324", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q325() As String
            Get
                Return ResourceManager.GetString("Q325", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q326() As String
            Get
                Return ResourceManager.GetString("Q326", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q327() As String
            Get
                Return ResourceManager.GetString("Q327", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q328() As String
            Get
                Return ResourceManager.GetString("Q328", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q329() As String
            Get
                Return ResourceManager.GetString("Q329", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q33() As String
            Get
                Return ResourceManager.GetString("Q33", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q330() As String
            Get
                Return ResourceManager.GetString("Q330", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q331() As String
            Get
                Return ResourceManager.GetString("Q331", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q332() As String
            Get
                Return ResourceManager.GetString("Q332", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q333() As String
            Get
                Return ResourceManager.GetString("Q333", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q334() As String
            Get
                Return ResourceManager.GetString("Q334", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q335() As String
            Get
                Return ResourceManager.GetString("Q335", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q336() As String
            Get
                Return ResourceManager.GetString("Q336", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q337() As String
            Get
                Return ResourceManager.GetString("Q337", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q338() As String
            Get
                Return ResourceManager.GetString("Q338", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q339() As String
            Get
                Return ResourceManager.GetString("Q339", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q34() As String
            Get
                Return ResourceManager.GetString("Q34", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q340() As String
            Get
                Return ResourceManager.GetString("Q340", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q341() As String
            Get
                Return ResourceManager.GetString("Q341", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q342() As String
            Get
                Return ResourceManager.GetString("Q342", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q343() As String
            Get
                Return ResourceManager.GetString("Q343", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q344() As String
            Get
                Return ResourceManager.GetString("Q344", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q345() As String
            Get
                Return ResourceManager.GetString("Q345", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q346() As String
            Get
                Return ResourceManager.GetString("Q346", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q347() As String
            Get
                Return ResourceManager.GetString("Q347", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q348() As String
            Get
                Return ResourceManager.GetString("Q348", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q349() As String
            Get
                Return ResourceManager.GetString("Q349", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q35() As String
            Get
                Return ResourceManager.GetString("Q35", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q350() As String
            Get
                Return ResourceManager.GetString("Q350", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q351() As String
            Get
                Return ResourceManager.GetString("Q351", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q352() As String
            Get
                Return ResourceManager.GetString("Q352", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q353() As String
            Get
                Return ResourceManager.GetString("Q353", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q354() As String
            Get
                Return ResourceManager.GetString("Q354", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q355() As String
            Get
                Return ResourceManager.GetString("Q355", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q356() As String
            Get
                Return ResourceManager.GetString("Q356", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q357() As String
            Get
                Return ResourceManager.GetString("Q357", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q358() As String
            Get
                Return ResourceManager.GetString("Q358", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q359() As String
            Get
                Return ResourceManager.GetString("Q359", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q36() As String
            Get
                Return ResourceManager.GetString("Q36", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q360() As String
            Get
                Return ResourceManager.GetString("Q360", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q361() As String
            Get
                Return ResourceManager.GetString("Q361", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q362() As String
            Get
                Return ResourceManager.GetString("Q362", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q363() As String
            Get
                Return ResourceManager.GetString("Q363", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q364() As String
            Get
                Return ResourceManager.GetString("Q364", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q365() As String
            Get
                Return ResourceManager.GetString("Q365", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q366() As String
            Get
                Return ResourceManager.GetString("Q366", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q367() As String
            Get
                Return ResourceManager.GetString("Q367", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q368() As String
            Get
                Return ResourceManager.GetString("Q368", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q369() As String
            Get
                Return ResourceManager.GetString("Q369", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q37() As String
            Get
                Return ResourceManager.GetString("Q37", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q370() As String
            Get
                Return ResourceManager.GetString("Q370", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q371() As String
            Get
                Return ResourceManager.GetString("Q371", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q372() As String
            Get
                Return ResourceManager.GetString("Q372", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q373() As String
            Get
                Return ResourceManager.GetString("Q373", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q374() As String
            Get
                Return ResourceManager.GetString("Q374", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q375() As String
            Get
                Return ResourceManager.GetString("Q375", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q376() As String
            Get
                Return ResourceManager.GetString("Q376", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q377() As String
            Get
                Return ResourceManager.GetString("Q377", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q378() As String
            Get
                Return ResourceManager.GetString("Q378", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q379() As String
            Get
                Return ResourceManager.GetString("Q379", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q38() As String
            Get
                Return ResourceManager.GetString("Q38", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q380() As String
            Get
                Return ResourceManager.GetString("Q380", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q381() As String
            Get
                Return ResourceManager.GetString("Q381", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q382() As String
            Get
                Return ResourceManager.GetString("Q382", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q383() As String
            Get
                Return ResourceManager.GetString("Q383", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q384() As String
            Get
                Return ResourceManager.GetString("Q384", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q385() As String
            Get
                Return ResourceManager.GetString("Q385", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q386() As String
            Get
                Return ResourceManager.GetString("Q386", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q387() As String
            Get
                Return ResourceManager.GetString("Q387", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q388() As String
            Get
                Return ResourceManager.GetString("Q388", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q389() As String
            Get
                Return ResourceManager.GetString("Q389", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q39() As String
            Get
                Return ResourceManager.GetString("Q39", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q390() As String
            Get
                Return ResourceManager.GetString("Q390", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q391() As String
            Get
                Return ResourceManager.GetString("Q391", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q392() As String
            Get
                Return ResourceManager.GetString("Q392", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q393() As String
            Get
                Return ResourceManager.GetString("Q393", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q394() As String
            Get
                Return ResourceManager.GetString("Q394", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q395() As String
            Get
                Return ResourceManager.GetString("Q395", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q396() As String
            Get
                Return ResourceManager.GetString("Q396", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q397() As String
            Get
                Return ResourceManager.GetString("Q397", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q398() As String
            Get
                Return ResourceManager.GetString("Q398", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q399() As String
            Get
                Return ResourceManager.GetString("Q399", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q4() As String
            Get
                Return ResourceManager.GetString("Q4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q40() As String
            Get
                Return ResourceManager.GetString("Q40", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q400() As String
            Get
                Return ResourceManager.GetString("Q400", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q401() As String
            Get
                Return ResourceManager.GetString("Q401", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q402() As String
            Get
                Return ResourceManager.GetString("Q402", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q403() As String
            Get
                Return ResourceManager.GetString("Q403", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q404() As String
            Get
                Return ResourceManager.GetString("Q404", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q405() As String
            Get
                Return ResourceManager.GetString("Q405", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q406() As String
            Get
                Return ResourceManager.GetString("Q406", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q407() As String
            Get
                Return ResourceManager.GetString("Q407", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q408() As String
            Get
                Return ResourceManager.GetString("Q408", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q409() As String
            Get
                Return ResourceManager.GetString("Q409", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q41() As String
            Get
                Return ResourceManager.GetString("Q41", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q410() As String
            Get
                Return ResourceManager.GetString("Q410", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q411() As String
            Get
                Return ResourceManager.GetString("Q411", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q412() As String
            Get
                Return ResourceManager.GetString("Q412", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q413() As String
            Get
                Return ResourceManager.GetString("Q413", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q414() As String
            Get
                Return ResourceManager.GetString("Q414", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q415() As String
            Get
                Return ResourceManager.GetString("Q415", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q416() As String
            Get
                Return ResourceManager.GetString("Q416", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q417() As String
            Get
                Return ResourceManager.GetString("Q417", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q418() As String
            Get
                Return ResourceManager.GetString("Q418", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q419() As String
            Get
                Return ResourceManager.GetString("Q419", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q42() As String
            Get
                Return ResourceManager.GetString("Q42", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q420() As String
            Get
                Return ResourceManager.GetString("Q420", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q421() As String
            Get
                Return ResourceManager.GetString("Q421", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q422() As String
            Get
                Return ResourceManager.GetString("Q422", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q423() As String
            Get
                Return ResourceManager.GetString("Q423", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q424() As String
            Get
                Return ResourceManager.GetString("Q424", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q425() As String
            Get
                Return ResourceManager.GetString("Q425", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q426() As String
            Get
                Return ResourceManager.GetString("Q426", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q427() As String
            Get
                Return ResourceManager.GetString("Q427", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q428() As String
            Get
                Return ResourceManager.GetString("Q428", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q429() As String
            Get
                Return ResourceManager.GetString("Q429", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q43() As String
            Get
                Return ResourceManager.GetString("Q43", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q430() As String
            Get
                Return ResourceManager.GetString("Q430", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q431() As String
            Get
                Return ResourceManager.GetString("Q431", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q432() As String
            Get
                Return ResourceManager.GetString("Q432", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q433() As String
            Get
                Return ResourceManager.GetString("Q433", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q434() As String
            Get
                Return ResourceManager.GetString("Q434", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q435() As String
            Get
                Return ResourceManager.GetString("Q435", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q436() As String
            Get
                Return ResourceManager.GetString("Q436", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q437() As String
            Get
                Return ResourceManager.GetString("Q437", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q438() As String
            Get
                Return ResourceManager.GetString("Q438", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q439() As String
            Get
                Return ResourceManager.GetString("Q439", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q44() As String
            Get
                Return ResourceManager.GetString("Q44", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q440() As String
            Get
                Return ResourceManager.GetString("Q440", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q441() As String
            Get
                Return ResourceManager.GetString("Q441", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q442() As String
            Get
                Return ResourceManager.GetString("Q442", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q443() As String
            Get
                Return ResourceManager.GetString("Q443", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q444() As String
            Get
                Return ResourceManager.GetString("Q444", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q445() As String
            Get
                Return ResourceManager.GetString("Q445", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q446() As String
            Get
                Return ResourceManager.GetString("Q446", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q447() As String
            Get
                Return ResourceManager.GetString("Q447", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q448() As String
            Get
                Return ResourceManager.GetString("Q448", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q449() As String
            Get
                Return ResourceManager.GetString("Q449", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q45() As String
            Get
                Return ResourceManager.GetString("Q45", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q450() As String
            Get
                Return ResourceManager.GetString("Q450", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q451() As String
            Get
                Return ResourceManager.GetString("Q451", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q452() As String
            Get
                Return ResourceManager.GetString("Q452", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q453() As String
            Get
                Return ResourceManager.GetString("Q453", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q454() As String
            Get
                Return ResourceManager.GetString("Q454", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q455() As String
            Get
                Return ResourceManager.GetString("Q455", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q456() As String
            Get
                Return ResourceManager.GetString("Q456", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q457() As String
            Get
                Return ResourceManager.GetString("Q457", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q458() As String
            Get
                Return ResourceManager.GetString("Q458", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q459() As String
            Get
                Return ResourceManager.GetString("Q459", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q46() As String
            Get
                Return ResourceManager.GetString("Q46", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q460() As String
            Get
                Return ResourceManager.GetString("Q460", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q461() As String
            Get
                Return ResourceManager.GetString("Q461", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q462() As String
            Get
                Return ResourceManager.GetString("Q462", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q463() As String
            Get
                Return ResourceManager.GetString("Q463", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q464() As String
            Get
                Return ResourceManager.GetString("Q464", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q465() As String
            Get
                Return ResourceManager.GetString("Q465", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q466() As String
            Get
                Return ResourceManager.GetString("Q466", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q467() As String
            Get
                Return ResourceManager.GetString("Q467", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q468() As String
            Get
                Return ResourceManager.GetString("Q468", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q469() As String
            Get
                Return ResourceManager.GetString("Q469", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q47() As String
            Get
                Return ResourceManager.GetString("Q47", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q470() As String
            Get
                Return ResourceManager.GetString("Q470", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q471() As String
            Get
                Return ResourceManager.GetString("Q471", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q472() As String
            Get
                Return ResourceManager.GetString("Q472", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q473() As String
            Get
                Return ResourceManager.GetString("Q473", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q474() As String
            Get
                Return ResourceManager.GetString("Q474", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q475() As String
            Get
                Return ResourceManager.GetString("Q475", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q476() As String
            Get
                Return ResourceManager.GetString("Q476", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q477() As String
            Get
                Return ResourceManager.GetString("Q477", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q478() As String
            Get
                Return ResourceManager.GetString("Q478", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q479() As String
            Get
                Return ResourceManager.GetString("Q479", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q48() As String
            Get
                Return ResourceManager.GetString("Q48", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q480() As String
            Get
                Return ResourceManager.GetString("Q480", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q481() As String
            Get
                Return ResourceManager.GetString("Q481", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q482() As String
            Get
                Return ResourceManager.GetString("Q482", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q483() As String
            Get
                Return ResourceManager.GetString("Q483", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q484() As String
            Get
                Return ResourceManager.GetString("Q484", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q485() As String
            Get
                Return ResourceManager.GetString("Q485", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q486() As String
            Get
                Return ResourceManager.GetString("Q486", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q487() As String
            Get
                Return ResourceManager.GetString("Q487", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q488() As String
            Get
                Return ResourceManager.GetString("Q488", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q489() As String
            Get
                Return ResourceManager.GetString("Q489", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q49() As String
            Get
                Return ResourceManager.GetString("Q49", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q490() As String
            Get
                Return ResourceManager.GetString("Q490", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q491() As String
            Get
                Return ResourceManager.GetString("Q491", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q492() As String
            Get
                Return ResourceManager.GetString("Q492", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q493() As String
            Get
                Return ResourceManager.GetString("Q493", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q494() As String
            Get
                Return ResourceManager.GetString("Q494", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q495() As String
            Get
                Return ResourceManager.GetString("Q495", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q496() As String
            Get
                Return ResourceManager.GetString("Q496", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q497() As String
            Get
                Return ResourceManager.GetString("Q497", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q498() As String
            Get
                Return ResourceManager.GetString("Q498", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q499() As String
            Get
                Return ResourceManager.GetString("Q499", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q5() As String
            Get
                Return ResourceManager.GetString("Q5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q50() As String
            Get
                Return ResourceManager.GetString("Q50", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q500() As String
            Get
                Return ResourceManager.GetString("Q500", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q501() As String
            Get
                Return ResourceManager.GetString("Q501", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q502() As String
            Get
                Return ResourceManager.GetString("Q502", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q503() As String
            Get
                Return ResourceManager.GetString("Q503", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q504() As String
            Get
                Return ResourceManager.GetString("Q504", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q505() As String
            Get
                Return ResourceManager.GetString("Q505", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q506() As String
            Get
                Return ResourceManager.GetString("Q506", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q507() As String
            Get
                Return ResourceManager.GetString("Q507", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q508() As String
            Get
                Return ResourceManager.GetString("Q508", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q509() As String
            Get
                Return ResourceManager.GetString("Q509", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q51() As String
            Get
                Return ResourceManager.GetString("Q51", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q510() As String
            Get
                Return ResourceManager.GetString("Q510", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q511() As String
            Get
                Return ResourceManager.GetString("Q511", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q512() As String
            Get
                Return ResourceManager.GetString("Q512", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q513() As String
            Get
                Return ResourceManager.GetString("Q513", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q514() As String
            Get
                Return ResourceManager.GetString("Q514", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q515() As String
            Get
                Return ResourceManager.GetString("Q515", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q516() As String
            Get
                Return ResourceManager.GetString("Q516", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q517() As String
            Get
                Return ResourceManager.GetString("Q517", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q518() As String
            Get
                Return ResourceManager.GetString("Q518", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q519() As String
            Get
                Return ResourceManager.GetString("Q519", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q52() As String
            Get
                Return ResourceManager.GetString("Q52", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q520() As String
            Get
                Return ResourceManager.GetString("Q520", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q521() As String
            Get
                Return ResourceManager.GetString("Q521", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q522() As String
            Get
                Return ResourceManager.GetString("Q522", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q523() As String
            Get
                Return ResourceManager.GetString("Q523", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q524() As String
            Get
                Return ResourceManager.GetString("Q524", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q525() As String
            Get
                Return ResourceManager.GetString("Q525", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q526() As String
            Get
                Return ResourceManager.GetString("Q526", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q527() As String
            Get
                Return ResourceManager.GetString("Q527", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q528() As String
            Get
                Return ResourceManager.GetString("Q528", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q529() As String
            Get
                Return ResourceManager.GetString("Q529", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q53() As String
            Get
                Return ResourceManager.GetString("Q53", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q530() As String
            Get
                Return ResourceManager.GetString("Q530", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q531() As String
            Get
                Return ResourceManager.GetString("Q531", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q532() As String
            Get
                Return ResourceManager.GetString("Q532", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q533() As String
            Get
                Return ResourceManager.GetString("Q533", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q534() As String
            Get
                Return ResourceManager.GetString("Q534", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q535() As String
            Get
                Return ResourceManager.GetString("Q535", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q536() As String
            Get
                Return ResourceManager.GetString("Q536", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q537() As String
            Get
                Return ResourceManager.GetString("Q537", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q538() As String
            Get
                Return ResourceManager.GetString("Q538", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q539() As String
            Get
                Return ResourceManager.GetString("Q539", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q54() As String
            Get
                Return ResourceManager.GetString("Q54", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q540() As String
            Get
                Return ResourceManager.GetString("Q540", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q541() As String
            Get
                Return ResourceManager.GetString("Q541", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q542() As String
            Get
                Return ResourceManager.GetString("Q542", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q543() As String
            Get
                Return ResourceManager.GetString("Q543", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q544() As String
            Get
                Return ResourceManager.GetString("Q544", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q545() As String
            Get
                Return ResourceManager.GetString("Q545", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q546() As String
            Get
                Return ResourceManager.GetString("Q546", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q547() As String
            Get
                Return ResourceManager.GetString("Q547", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q548() As String
            Get
                Return ResourceManager.GetString("Q548", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q549() As String
            Get
                Return ResourceManager.GetString("Q549", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q55() As String
            Get
                Return ResourceManager.GetString("Q55", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q550() As String
            Get
                Return ResourceManager.GetString("Q550", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q551() As String
            Get
                Return ResourceManager.GetString("Q551", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q552() As String
            Get
                Return ResourceManager.GetString("Q552", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q553() As String
            Get
                Return ResourceManager.GetString("Q553", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q554() As String
            Get
                Return ResourceManager.GetString("Q554", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q555() As String
            Get
                Return ResourceManager.GetString("Q555", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q556() As String
            Get
                Return ResourceManager.GetString("Q556", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q557() As String
            Get
                Return ResourceManager.GetString("Q557", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q558() As String
            Get
                Return ResourceManager.GetString("Q558", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q559() As String
            Get
                Return ResourceManager.GetString("Q559", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q56() As String
            Get
                Return ResourceManager.GetString("Q56", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q560() As String
            Get
                Return ResourceManager.GetString("Q560", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q561() As String
            Get
                Return ResourceManager.GetString("Q561", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
