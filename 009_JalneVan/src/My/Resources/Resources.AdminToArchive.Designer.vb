Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Admin_Viewer_String295() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String295", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String296() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String296", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String297() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String297", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String298() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String298", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String299() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String299", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String3() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String30() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String300() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String300", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String301() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String301", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String302() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String302", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String303() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String303", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String304() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String304", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String305() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String305", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String306() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String306", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String307() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String307", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String308() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String308", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String309() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String309", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String31() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String310() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String310", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String311() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String311", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String312() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String312", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String313() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String313", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String314() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String314", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String315() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String315", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String316() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String316", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String317() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String317", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String318() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String318", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String319() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String319", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String32() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String321() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String321", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String322() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String322", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String323() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String323", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String324() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String324", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String325() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String325", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String326() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String326", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String327() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String327", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String328() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String328", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String329() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String329", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String33() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String330() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String330", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String331() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String331", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String332() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String332", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String333() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String333", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String337() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String337", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String338() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String338", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String339() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String339", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String34() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String340() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String340", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String341() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String341", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String342() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String342", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String343() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String343", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String344() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String344", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String345() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String345", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String346() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String346", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String347() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String347", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String348() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String348", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String349() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String349", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String35() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String350() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String350", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String351() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String351", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String352() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String352", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String353() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String353", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String354() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String354", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String355() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String355", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String356() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String356", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String357() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String357", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String358() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String358", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String359() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String359", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String36() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String36", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String360() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String360", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String361() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String361", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String362() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String362", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String363() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String363", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String364() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String364", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String365() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String365", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String366() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String366", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String367() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String367", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String368() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String368", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String369() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String369", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String37() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String37", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String370() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String370", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String371() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String371", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String372() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String372", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String373() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String373", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String374() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String374", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String375() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String375", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String376() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String376", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String377() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String377", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String378() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String378", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String379() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String379", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String38() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String38", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String380() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String380", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String381() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String381", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String382() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String382", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String383() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String383", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String384() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String384", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String385() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String385", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String386() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String386", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String387() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String387", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String388() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String388", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String389() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String389", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String39() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String39", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String390() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String390", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String4() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String40() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String40", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String41() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String41", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String42() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String42", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String43() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String43", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String44() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String44", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String45() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String45", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String46() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String46", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String47() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String47", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String48() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String48", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String49() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String49", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String5() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String50() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String51() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String51", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String52() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String52", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String53() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String53", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String54() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String54", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String55() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String55", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String56() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String56", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String57() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String57", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String58() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String58", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String59() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String59", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String6() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String60() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String60", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String61() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String61", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String62() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String62", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String63() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String63", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String64() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String64", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String65() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String65", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String66() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String66", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String67() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String67", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String68() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String68", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String69() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String69", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String7() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String70() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String70", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String71() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String71", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String72() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String72", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String73() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String73", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String74() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String74", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String75() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String76() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String76", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String77() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String77", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String78() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String78", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String79() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String79", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String8() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String80() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String80", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String81() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String81", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String82() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String82", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String83() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String83", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String84() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String84", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String85() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String85", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String86() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String86", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String87() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String87", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String88() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String88", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String89() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String89", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String9() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String90() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String90", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String91() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String91", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String92() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String92", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String93() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String93", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String94() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String94", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String95() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String95", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String96() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String96", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String97() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String97", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String98() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String98", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_String99() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_String99", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_StringDisplayName() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_StringDisplayName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_StringDocTypeID() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_StringDocTypeID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_StringDocTypeName() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_StringDocTypeName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_StringDocValues() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_StringDocValues", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_StringHidden() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_StringHidden", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_TemplateID() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_TemplateID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_User_EnableClipboardOnlyWarning() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_User_EnableClipboardOnlyWarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Admin_Viewer_User_EnableFormsOnlyWarning() As String
            Get
                Return ResourceManager.GetString("Admin_Viewer_User_EnableFormsOnlyWarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_RegexDelete_ErrorMsg() As String
            Get
                Return ResourceManager.GetString("AdminViewer_RegexDelete_ErrorMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_RegexDeleteMsg() As String
            Get
                Return ResourceManager.GetString("AdminViewer_RegexDeleteMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_RegexDeleteMsg_Caption() As String
            Get
                Return ResourceManager.GetString("AdminViewer_RegexDeleteMsg_Caption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_RegexPattern_Caption() As String
            Get
                Return ResourceManager.GetString("AdminViewer_RegexPattern_Caption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_RegexPattern_Caption_AlreadyExists() As String
            Get
                Return ResourceManager.GetString("AdminViewer_RegexPattern_Caption_AlreadyExists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_RegexPatternName_Empty_Warning() As String
            Get
                Return ResourceManager.GetString("AdminViewer_RegexPatternName_Empty_Warning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_RegexPatternName_Select() As String
            Get
                Return ResourceManager.GetString("AdminViewer_RegexPatternName_Select", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_RegexPatternSelection_Empty_Warning() As String
            Get
                Return ResourceManager.GetString("AdminViewer_RegexPatternSelection_Empty_Warning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_RegexPatternText_Select() As String
            Get
                Return ResourceManager.GetString("AdminViewer_RegexPatternText_Select", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_String_ImportRegexPattern_Added() As String
            Get
                Return ResourceManager.GetString("AdminViewer_String_ImportRegexPattern_Added", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_String_ImportRegexPattern_Added_Caption() As String
            Get
                Return ResourceManager.GetString("AdminViewer_String_ImportRegexPattern_Added_Caption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AdminViewer_TreeView1_BeforeExpand_DummyNode() As String
            Get
                Return ResourceManager.GetString("AdminViewer_TreeView1_BeforeExpand_DummyNode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AnonymousLink() As String
            Get
                Return ResourceManager.GetString("AnonymousLink", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ApplicationName() As String
            Get
                Return ResourceManager.GetString("ApplicationName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AppTitle() As String
            Get
                Return ResourceManager.GetString("AppTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String1() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String10() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String11() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String12() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String13() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String2() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String3() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String4() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String5() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String6() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String7() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String8() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_Creator_String9() As String
            Get
                Return ResourceManager.GetString("Archive_Creator_String9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_String1() As String
            Get
                Return ResourceManager.GetString("Archive_String1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Archive_String2() As String
            Get
                Return ResourceManager.GetString("Archive_String2", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
