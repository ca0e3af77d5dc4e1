Namespace My.Resources
    
    Partial Friend Class HANA
        
        Friend Shared ReadOnly Property Q566() As String
            Get
                Return ResourceManager.GetString("Q566", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q567() As String
            Get
                Return ResourceManager.GetString("Q567", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q568() As String
            Get
                Return ResourceManager.GetString("Q568", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q569() As String
            Get
                Return ResourceManager.GetString("Q569", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q57() As String
            Get
                Return ResourceManager.GetString("Q57", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q570() As String
            Get
                Return ResourceManager.GetString("Q570", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q571() As String
            Get
                Return ResourceManager.GetString("Q571", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q572() As String
            Get
                Return ResourceManager.GetString("Q572", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q573() As String
            Get
                Return ResourceManager.GetString("Q573", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q574() As String
            Get
                Return ResourceManager.GetString("Q574", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q575() As String
            Get
                Return ResourceManager.GetString("Q575", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q576() As String
            Get
                Return ResourceManager.GetString("Q576", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q577() As String
            Get
                Return ResourceManager.GetString("Q577", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q578() As String
            Get
                Return ResourceManager.GetString("Q578", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q579() As String
            Get
                Return ResourceManager.GetString("Q579", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q58() As String
            Get
                Return ResourceManager.GetString("Q58", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q580() As String
            Get
                Return ResourceManager.GetString("Q580", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q581() As String
            Get
                Return ResourceManager.GetString("Q581", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q582() As String
            Get
                Return ResourceManager.GetString("Q582", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q583() As String
            Get
                Return ResourceManager.GetString("Q583", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q584() As String
            Get
                Return ResourceManager.GetString("Q584", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q585() As String
            Get
                Return ResourceManager.GetString("Q585", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q586() As String
            Get
                Return ResourceManager.GetString("Q586", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q587() As String
            Get
                Return ResourceManager.GetString("Q587", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q588() As String
            Get
                Return ResourceManager.GetString("Q588", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q589() As String
            Get
                Return ResourceManager.GetString("Q589", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q59() As String
            Get
                Return ResourceManager.GetString("Q59", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q590() As String
            Get
                Return ResourceManager.GetString("Q590", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q591() As String
            Get
                Return ResourceManager.GetString("Q591", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q592() As String
            Get
                Return ResourceManager.GetString("Q592", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q593() As String
            Get
                Return ResourceManager.GetString("Q593", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q594() As String
            Get
                Return ResourceManager.GetString("Q594", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q595() As String
            Get
                Return ResourceManager.GetString("Q595", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q596() As String
            Get
                Return ResourceManager.GetString("Q596", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q597() As String
            Get
                Return ResourceManager.GetString("Q597", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q598() As String
            Get
                Return ResourceManager.GetString("Q598", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q599() As String
            Get
                Return ResourceManager.GetString("Q599", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q6() As String
            Get
                Return ResourceManager.GetString("Q6", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q60() As String
            Get
                Return ResourceManager.GetString("Q60", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q600() As String
            Get
                Return ResourceManager.GetString("Q600", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q601() As String
            Get
                Return ResourceManager.GetString("Q601", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q602() As String
            Get
                Return ResourceManager.GetString("Q602", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q603() As String
            Get
                Return ResourceManager.GetString("Q603", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q604() As String
            Get
                Return ResourceManager.GetString("Q604", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q605() As String
            Get
                Return ResourceManager.GetString("Q605", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q606() As String
            Get
                Return ResourceManager.GetString("Q606", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q607() As String
            Get
                Return ResourceManager.GetString("Q607", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q608() As String
            Get
                Return ResourceManager.GetString("Q608", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q609() As String
            Get
                Return ResourceManager.GetString("Q609", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q61() As String
            Get
                Return ResourceManager.GetString("Q61", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q610() As String
            Get
                Return ResourceManager.GetString("Q610", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q611() As String
            Get
                Return ResourceManager.GetString("Q611", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q612() As String
            Get
                Return ResourceManager.GetString("Q612", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q613() As String
            Get
                Return ResourceManager.GetString("Q613", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q614() As String
            Get
                Return ResourceManager.GetString("Q614", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q615() As String
            Get
                Return ResourceManager.GetString("Q615", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q616() As String
            Get
                Return ResourceManager.GetString("Q616", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q617() As String
            Get
                Return ResourceManager.GetString("Q617", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q618() As String
            Get
                Return ResourceManager.GetString("Q618", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q619() As String
            Get
                Return ResourceManager.GetString("Q619", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q62() As String
            Get
                Return ResourceManager.GetString("Q62", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q620() As String
            Get
                Return ResourceManager.GetString("Q620", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q621() As String
            Get
                Return ResourceManager.GetString("Q621", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q622() As String
            Get
                Return ResourceManager.GetString("Q622", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q623() As String
            Get
                Return ResourceManager.GetString("Q623", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q624() As String
            Get
                Return ResourceManager.GetString("Q624", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q625() As String
            Get
                Return ResourceManager.GetString("Q625", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q626() As String
            Get
                Return ResourceManager.GetString("Q626", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q627() As String
            Get
                Return ResourceManager.GetString("Q627", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q628() As String
            Get
                Return ResourceManager.GetString("Q628", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q629() As String
            Get
                Return ResourceManager.GetString("Q629", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q63() As String
            Get
                Return ResourceManager.GetString("Q63", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q630() As String
            Get
                Return ResourceManager.GetString("Q630", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q631() As String
            Get
                Return ResourceManager.GetString("Q631", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q632() As String
            Get
                Return ResourceManager.GetString("Q632", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q633() As String
            Get
                Return ResourceManager.GetString("Q633", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q634() As String
            Get
                Return ResourceManager.GetString("Q634", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q635() As String
            Get
                Return ResourceManager.GetString("Q635", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q636() As String
            Get
                Return ResourceManager.GetString("Q636", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q637() As String
            Get
                Return ResourceManager.GetString("Q637", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q638() As String
            Get
                Return ResourceManager.GetString("Q638", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q639() As String
            Get
                Return ResourceManager.GetString("Q639", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q64() As String
            Get
                Return ResourceManager.GetString("Q64", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q640() As String
            Get
                Return ResourceManager.GetString("Q640", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q641() As String
            Get
                Return ResourceManager.GetString("Q641", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q642() As String
            Get
                Return ResourceManager.GetString("Q642", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q643() As String
            Get
                Return ResourceManager.GetString("Q643", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q644() As String
            Get
                Return ResourceManager.GetString("Q644", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q645() As String
            Get
                Return ResourceManager.GetString("Q645", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q646() As String
            Get
                Return ResourceManager.GetString("Q646", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q647() As String
            Get
                Return ResourceManager.GetString("Q647", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q648() As String
            Get
                Return ResourceManager.GetString("Q648", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q649() As String
            Get
                Return ResourceManager.GetString("Q649", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q65() As String
            Get
                Return ResourceManager.GetString("Q65", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q650() As String
            Get
                Return ResourceManager.GetString("Q650", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q651() As String
            Get
                Return ResourceManager.GetString("Q651", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q652() As String
            Get
                Return ResourceManager.GetString("Q652", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q653() As String
            Get
                Return ResourceManager.GetString("Q653", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q654() As String
            Get
                Return ResourceManager.GetString("Q654", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q655() As String
            Get
                Return ResourceManager.GetString("Q655", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q656() As String
            Get
                Return ResourceManager.GetString("Q656", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q657() As String
            Get
                Return ResourceManager.GetString("Q657", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q658() As String
            Get
                Return ResourceManager.GetString("Q658", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q659() As String
            Get
                Return ResourceManager.GetString("Q659", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q66() As String
            Get
                Return ResourceManager.GetString("Q66", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q660() As String
            Get
                Return ResourceManager.GetString("Q660", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q661() As String
            Get
                Return ResourceManager.GetString("Q661", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q662() As String
            Get
                Return ResourceManager.GetString("Q662", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q663() As String
            Get
                Return ResourceManager.GetString("Q663", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q664() As String
            Get
                Return ResourceManager.GetString("Q664", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q665() As String
            Get
                Return ResourceManager.GetString("Q665", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q666() As String
            Get
                Return ResourceManager.GetString("Q666", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q667() As String
            Get
                Return ResourceManager.GetString("Q667", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q668() As String
            Get
                Return ResourceManager.GetString("Q668", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q669() As String
            Get
                Return ResourceManager.GetString("Q669", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q67() As String
            Get
                Return ResourceManager.GetString("Q67", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q670() As String
            Get
                Return ResourceManager.GetString("Q670", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q671() As String
            Get
                Return ResourceManager.GetString("Q671", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q672() As String
            Get
                Return ResourceManager.GetString("Q672", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q673() As String
            Get
                Return ResourceManager.GetString("Q673", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q674() As String
            Get
                Return ResourceManager.GetString("Q674", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q675() As String
            Get
                Return ResourceManager.GetString("Q675", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q676() As String
            Get
                Return ResourceManager.GetString("Q676", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q677() As String
            Get
                Return ResourceManager.GetString("Q677", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q678() As String
            Get
                Return ResourceManager.GetString("Q678", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q679() As String
            Get
                Return ResourceManager.GetString("Q679", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q68() As String
            Get
                Return ResourceManager.GetString("Q68", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q680() As String
            Get
                Return ResourceManager.GetString("Q680", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q681() As String
            Get
                Return ResourceManager.GetString("Q681", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q682() As String
            Get
                Return ResourceManager.GetString("Q682", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q683() As String
            Get
                Return ResourceManager.GetString("Q683", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q684() As String
            Get
                Return ResourceManager.GetString("Q684", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q685() As String
            Get
                Return ResourceManager.GetString("Q685", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q686() As String
            Get
                Return ResourceManager.GetString("Q686", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q687() As String
            Get
                Return ResourceManager.GetString("Q687", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q688() As String
            Get
                Return ResourceManager.GetString("Q688", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q689() As String
            Get
                Return ResourceManager.GetString("Q689", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q69() As String
            Get
                Return ResourceManager.GetString("Q69", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q690() As String
            Get
                Return ResourceManager.GetString("Q690", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q691() As String
            Get
                Return ResourceManager.GetString("Q691", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q692() As String
            Get
                Return ResourceManager.GetString("Q692", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q693() As String
            Get
                Return ResourceManager.GetString("Q693", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q694() As String
            Get
                Return ResourceManager.GetString("Q694", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q695() As String
            Get
                Return ResourceManager.GetString("Q695", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q696() As String
            Get
                Return ResourceManager.GetString("Q696", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q697() As String
            Get
                Return ResourceManager.GetString("Q697", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q698() As String
            Get
                Return ResourceManager.GetString("Q698", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q699() As String
            Get
                Return ResourceManager.GetString("Q699", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q7() As String
            Get
                Return ResourceManager.GetString("Q7", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q70() As String
            Get
                Return ResourceManager.GetString("Q70", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q700() As String
            Get
                Return ResourceManager.GetString("Q700", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q701() As String
            Get
                Return ResourceManager.GetString("Q701", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q702() As String
            Get
                Return ResourceManager.GetString("Q702", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q703() As String
            Get
                Return ResourceManager.GetString("Q703", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q704() As String
            Get
                Return ResourceManager.GetString("Q704", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q705() As String
            Get
                Return ResourceManager.GetString("Q705", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q706() As String
            Get
                Return ResourceManager.GetString("Q706", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q707() As String
            Get
                Return ResourceManager.GetString("Q707", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q708() As String
            Get
                Return ResourceManager.GetString("Q708", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q709() As String
            Get
                Return ResourceManager.GetString("Q709", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q71() As String
            Get
                Return ResourceManager.GetString("Q71", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q710() As String
            Get
                Return ResourceManager.GetString("Q710", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q711() As String
            Get
                Return ResourceManager.GetString("Q711", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q712() As String
            Get
                Return ResourceManager.GetString("Q712", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q713() As String
            Get
                Return ResourceManager.GetString("Q713", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q714() As String
            Get
                Return ResourceManager.GetString("Q714", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q715() As String
            Get
                Return ResourceManager.GetString("Q715", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q716() As String
            Get
                Return ResourceManager.GetString("Q716", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q717() As String
            Get
                Return ResourceManager.GetString("Q717", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q718() As String
            Get
                Return ResourceManager.GetString("Q718", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q719() As String
            Get
                Return ResourceManager.GetString("Q719", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q72() As String
            Get
                Return ResourceManager.GetString("Q72", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q720() As String
            Get
                Return ResourceManager.GetString("Q720", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q721() As String
            Get
                Return ResourceManager.GetString("Q721", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q722() As String
            Get
                Return ResourceManager.GetString("Q722", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q723() As String
            Get
                Return ResourceManager.GetString("Q723", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q724() As String
            Get
                Return ResourceManager.GetString("Q724", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q725() As String
            Get
                Return ResourceManager.GetString("Q725", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q726() As String
            Get
                Return ResourceManager.GetString("Q726", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q727() As String
            Get
                Return ResourceManager.GetString("Q727", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q728() As String
            Get
                Return ResourceManager.GetString("Q728", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q729() As String
            Get
                Return ResourceManager.GetString("Q729", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q73() As String
            Get
                Return ResourceManager.GetString("Q73", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q730() As String
            Get
                Return ResourceManager.GetString("Q730", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q731() As String
            Get
                Return ResourceManager.GetString("Q731", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q732() As String
            Get
                Return ResourceManager.GetString("Q732", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q733() As String
            Get
                Return ResourceManager.GetString("Q733", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q734() As String
            Get
                Return ResourceManager.GetString("Q734", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q735() As String
            Get
                Return ResourceManager.GetString("Q735", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q736() As String
            Get
                Return ResourceManager.GetString("Q736", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q737() As String
            Get
                Return ResourceManager.GetString("Q737", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q738() As String
            Get
                Return ResourceManager.GetString("Q738", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q739() As String
            Get
                Return ResourceManager.GetString("Q739", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q74() As String
            Get
                Return ResourceManager.GetString("Q74", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q740() As String
            Get
                Return ResourceManager.GetString("Q740", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q741() As String
            Get
                Return ResourceManager.GetString("Q741", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q742() As String
            Get
                Return ResourceManager.GetString("Q742", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q743() As String
            Get
                Return ResourceManager.GetString("Q743", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q744() As String
            Get
                Return ResourceManager.GetString("Q744", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q745() As String
            Get
                Return ResourceManager.GetString("Q745", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q746() As String
            Get
                Return ResourceManager.GetString("Q746", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q747() As String
            Get
                Return ResourceManager.GetString("Q747", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q748() As String
            Get
                Return ResourceManager.GetString("Q748", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q749() As String
            Get
                Return ResourceManager.GetString("Q749", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q75() As String
            Get
                Return ResourceManager.GetString("Q75", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q750() As String
            Get
                Return ResourceManager.GetString("Q750", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q751() As String
            Get
                Return ResourceManager.GetString("Q751", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q752() As String
            Get
                Return ResourceManager.GetString("Q752", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q753() As String
            Get
                Return ResourceManager.GetString("Q753", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q754() As String
            Get
                Return ResourceManager.GetString("Q754", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q755() As String
            Get
                Return ResourceManager.GetString("Q755", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q756() As String
            Get
                Return ResourceManager.GetString("Q756", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q757() As String
            Get
                Return ResourceManager.GetString("Q757", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q758() As String
            Get
                Return ResourceManager.GetString("Q758", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q759() As String
            Get
                Return ResourceManager.GetString("Q759", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q76() As String
            Get
                Return ResourceManager.GetString("Q76", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q760() As String
            Get
                Return ResourceManager.GetString("Q760", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q761() As String
            Get
                Return ResourceManager.GetString("Q761", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q762() As String
            Get
                Return ResourceManager.GetString("Q762", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q763() As String
            Get
                Return ResourceManager.GetString("Q763", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q764() As String
            Get
                Return ResourceManager.GetString("Q764", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q765() As String
            Get
                Return ResourceManager.GetString("Q765", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q766() As String
            Get
                Return ResourceManager.GetString("Q766", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q767() As String
            Get
                Return ResourceManager.GetString("Q767", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q768() As String
            Get
                Return ResourceManager.GetString("Q768", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q769() As String
            Get
                Return ResourceManager.GetString("Q769", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q77() As String
            Get
                Return ResourceManager.GetString("Q77", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q770() As String
            Get
                Return ResourceManager.GetString("Q770", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q771() As String
            Get
                Return ResourceManager.GetString("Q771", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q772() As String
            Get
                Return ResourceManager.GetString("Q772", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q773() As String
            Get
                Return ResourceManager.GetString("Q773", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q774() As String
            Get
                Return ResourceManager.GetString("Q774", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q775() As String
            Get
                Return ResourceManager.GetString("Q775", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q776() As String
            Get
                Return ResourceManager.GetString("Q776", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q777() As String
            Get
                Return ResourceManager.GetString("Q777", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q778() As String
            Get
                Return ResourceManager.GetString("Q778", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q779() As String
            Get
                Return ResourceManager.GetString("Q779", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q78() As String
            Get
                Return ResourceManager.GetString("Q78", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q780() As String
            Get
                Return ResourceManager.GetString("Q780", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q781() As String
            Get
                Return ResourceManager.GetString("Q781", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q782() As String
            Get
                Return ResourceManager.GetString("Q782", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q783() As String
            Get
                Return ResourceManager.GetString("Q783", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q784() As String
            Get
                Return ResourceManager.GetString("Q784", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q785() As String
            Get
                Return ResourceManager.GetString("Q785", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q786() As String
            Get
                Return ResourceManager.GetString("Q786", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q787() As String
            Get
                Return ResourceManager.GetString("Q787", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q788() As String
            Get
                Return ResourceManager.GetString("Q788", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q789() As String
            Get
                Return ResourceManager.GetString("Q789", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q79() As String
            Get
                Return ResourceManager.GetString("Q79", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q790() As String
            Get
                Return ResourceManager.GetString("Q790", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q791() As String
            Get
                Return ResourceManager.GetString("Q791", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q792() As String
            Get
                Return ResourceManager.GetString("Q792", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q793() As String
            Get
                Return ResourceManager.GetString("Q793", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q794() As String
            Get
                Return ResourceManager.GetString("Q794", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q795() As String
            Get
                Return ResourceManager.GetString("Q795", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q796() As String
            Get
                Return ResourceManager.GetString("Q796", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q797() As String
            Get
                Return ResourceManager.GetString("Q797", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q798() As String
            Get
                Return ResourceManager.GetString("Q798", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q799() As String
            Get
                Return ResourceManager.GetString("Q799", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q8() As String
            Get
                Return ResourceManager.GetString("Q8", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q80() As String
            Get
                Return ResourceManager.GetString("Q80", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q800() As String
            Get
                Return ResourceManager.GetString("Q800", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q801() As String
            Get
                Return ResourceManager.GetString("Q801", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q802() As String
            Get
                Return ResourceManager.GetString("Q802", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q803() As String
            Get
                Return ResourceManager.GetString("Q803", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q804() As String
            Get
                Return ResourceManager.GetString("Q804", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q805() As String
            Get
                Return ResourceManager.GetString("Q805", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q806() As String
            Get
                Return ResourceManager.GetString("Q806", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q807() As String
            Get
                Return ResourceManager.GetString("Q807", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q808() As String
            Get
                Return ResourceManager.GetString("Q808", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q809() As String
            Get
                Return ResourceManager.GetString("Q809", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q81() As String
            Get
                Return ResourceManager.GetString("Q81", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q810() As String
            Get
                Return ResourceManager.GetString("Q810", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q811() As String
            Get
                Return ResourceManager.GetString("Q811", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q812() As String
            Get
                Return ResourceManager.GetString("Q812", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q813() As String
            Get
                Return ResourceManager.GetString("Q813", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q814() As String
            Get
                Return ResourceManager.GetString("Q814", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q815() As String
            Get
                Return ResourceManager.GetString("Q815", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q816() As String
            Get
                Return ResourceManager.GetString("Q816", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q817() As String
            Get
                Return ResourceManager.GetString("Q817", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q818() As String
            Get
                Return ResourceManager.GetString("Q818", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q819() As String
            Get
                Return ResourceManager.GetString("Q819", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q82() As String
            Get
                Return ResourceManager.GetString("Q82", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q820() As String
            Get
                Return ResourceManager.GetString("Q820", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q821() As String
            Get
                Return ResourceManager.GetString("Q821", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Q822() As String
            Get
                Return ResourceManager.GetString("Q822", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
