Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Class HANA

        Friend Shared ReadOnly Property Q823() As String
            Get
                Return ResourceManager.GetString("Q823", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q824() As String
            Get
                Return ResourceManager.GetString("Q824", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q825() As String
            Get
                Return ResourceManager.GetString("Q825", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q826() As String
            Get
                Return ResourceManager.GetString("Q826", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q827() As String
            Get
                Return ResourceManager.GetString("Q827", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q828() As String
            Get
                Return ResourceManager.GetString("Q828", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q829() As String
            Get
                Return ResourceManager.GetString("Q829", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q83() As String
            Get
                Return ResourceManager.GetString("Q83", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q830() As String
            Get
                Return ResourceManager.GetString("Q830", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q831() As String
            Get
                Return ResourceManager.GetString("Q831", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q832() As String
            Get
                Return ResourceManager.GetString("Q832", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q833() As String
            Get
                Return ResourceManager.GetString("Q833", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q834() As String
            Get
                Return ResourceManager.GetString("Q834", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q835() As String
            Get
                Return ResourceManager.GetString("Q835", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q836() As String
            Get
                Return ResourceManager.GetString("Q836", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q837() As String
            Get
                Return ResourceManager.GetString("Q837", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q838() As String
            Get
                Return ResourceManager.GetString("Q838", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q839() As String
            Get
                Return ResourceManager.GetString("Q839", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q84() As String
            Get
                Return ResourceManager.GetString("Q84", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q840() As String
            Get
                Return ResourceManager.GetString("Q840", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q841() As String
            Get
                Return ResourceManager.GetString("Q841", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q842() As String
            Get
                Return ResourceManager.GetString("Q842", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q843() As String
            Get
                Return ResourceManager.GetString("Q843", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q844() As String
            Get
                Return ResourceManager.GetString("Q844", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q845() As String
            Get
                Return ResourceManager.GetString("Q845", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q846() As String
            Get
                Return ResourceManager.GetString("Q846", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q847() As String
            Get
                Return ResourceManager.GetString("Q847", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q848() As String
            Get
                Return ResourceManager.GetString("Q848", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q849() As String
            Get
                Return ResourceManager.GetString("Q849", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q85() As String
            Get
                Return ResourceManager.GetString("Q85", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q850() As String
            Get
                Return ResourceManager.GetString("Q850", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q851() As String
            Get
                Return ResourceManager.GetString("Q851", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q852() As String
            Get
                Return ResourceManager.GetString("Q852", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q853() As String
            Get
                Return ResourceManager.GetString("Q853", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q854() As String
            Get
                Return ResourceManager.GetString("Q854", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q855() As String
            Get
                Return ResourceManager.GetString("Q855", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q856() As String
            Get
                Return ResourceManager.GetString("Q856", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q857() As String
            Get
                Return ResourceManager.GetString("Q857", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q858() As String
            Get
                Return ResourceManager.GetString("Q858", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q859() As String
            Get
                Return ResourceManager.GetString("Q859", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q86() As String
            Get
                Return ResourceManager.GetString("Q86", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q860() As String
            Get
                Return ResourceManager.GetString("Q860", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q861() As String
            Get
                Return ResourceManager.GetString("Q861", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q862() As String
            Get
                Return ResourceManager.GetString("Q862", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q863() As String
            Get
                Return ResourceManager.GetString("Q863", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q864() As String
            Get
                Return ResourceManager.GetString("Q864", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q865() As String
            Get
                Return ResourceManager.GetString("Q865", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q866() As String
            Get
                Return ResourceManager.GetString("Q866", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q867() As String
            Get
                Return ResourceManager.GetString("Q867", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q868() As String
            Get
                Return ResourceManager.GetString("Q868", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q869() As String
            Get
                Return ResourceManager.GetString("Q869", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q87() As String
            Get
                Return ResourceManager.GetString("Q87", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q870() As String
            Get
                Return ResourceManager.GetString("Q870", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q871() As String
            Get
                Return ResourceManager.GetString("Q871", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q872() As String
            Get
                Return ResourceManager.GetString("Q872", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q873() As String
            Get
                Return ResourceManager.GetString("Q873", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q874() As String
            Get
                Return ResourceManager.GetString("Q874", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q875() As String
            Get
                Return ResourceManager.GetString("Q875", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q876() As String
            Get
                Return ResourceManager.GetString("Q876", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q877() As String
            Get
                Return ResourceManager.GetString("Q877", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q878() As String
            Get
                Return ResourceManager.GetString("Q878", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q879() As String
            Get
                Return ResourceManager.GetString("Q879", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q88() As String
            Get
                Return ResourceManager.GetString("Q88", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q880() As String
            Get
                Return ResourceManager.GetString("Q880", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q881() As String
            Get
                Return ResourceManager.GetString("Q881", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q882() As String
            Get
                Return ResourceManager.GetString("Q882", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q883() As String
            Get
                Return ResourceManager.GetString("Q883", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q884() As String
            Get
                Return ResourceManager.GetString("Q884", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q885() As String
            Get
                Return ResourceManager.GetString("Q885", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q886() As String
            Get
                Return ResourceManager.GetString("Q886", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q887() As String
            Get
                Return ResourceManager.GetString("Q887", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q888() As String
            Get
                Return ResourceManager.GetString("Q888", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q889() As String
            Get
                Return ResourceManager.GetString("Q889", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q89() As String
            Get
                Return ResourceManager.GetString("Q89", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q890() As String
            Get
                Return ResourceManager.GetString("Q890", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q891() As String
            Get
                Return ResourceManager.GetString("Q891", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q892() As String
            Get
                Return ResourceManager.GetString("Q892", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q893() As String
            Get
                Return ResourceManager.GetString("Q893", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q894() As String
            Get
                Return ResourceManager.GetString("Q894", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q895() As String
            Get
                Return ResourceManager.GetString("Q895", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q896() As String
            Get
                Return ResourceManager.GetString("Q896", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q897() As String
            Get
                Return ResourceManager.GetString("Q897", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q898() As String
            Get
                Return ResourceManager.GetString("Q898", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q899() As String
            Get
                Return ResourceManager.GetString("Q899", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q9() As String
            Get
                Return ResourceManager.GetString("Q9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q90() As String
            Get
                Return ResourceManager.GetString("Q90", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q900() As String
            Get
                Return ResourceManager.GetString("Q900", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q901() As String
            Get
                Return ResourceManager.GetString("Q901", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q902() As String
            Get
                Return ResourceManager.GetString("Q902", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q903() As String
            Get
                Return ResourceManager.GetString("Q903", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q904() As String
            Get
                Return ResourceManager.GetString("Q904", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q905() As String
            Get
                Return ResourceManager.GetString("Q905", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q906() As String
            Get
                Return ResourceManager.GetString("Q906", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q907() As String
            Get
                Return ResourceManager.GetString("Q907", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q908() As String
            Get
                Return ResourceManager.GetString("Q908", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q909() As String
            Get
                Return ResourceManager.GetString("Q909", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q91() As String
            Get
                Return ResourceManager.GetString("Q91", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q910() As String
            Get
                Return ResourceManager.GetString("Q910", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q911() As String
            Get
                Return ResourceManager.GetString("Q911", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q912() As String
            Get
                Return ResourceManager.GetString("Q912", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q913() As String
            Get
                Return ResourceManager.GetString("Q913", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q914() As String
            Get
                Return ResourceManager.GetString("Q914", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q915() As String
            Get
                Return ResourceManager.GetString("Q915", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q916() As String
            Get
                Return ResourceManager.GetString("Q916", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q917() As String
            Get
                Return ResourceManager.GetString("Q917", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q918() As String
            Get
                Return ResourceManager.GetString("Q918", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q919() As String
            Get
                Return ResourceManager.GetString("Q919", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q92() As String
            Get
                Return ResourceManager.GetString("Q92", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q920() As String
            Get
                Return ResourceManager.GetString("Q920", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q921() As String
            Get
                Return ResourceManager.GetString("Q921", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q922() As String
            Get
                Return ResourceManager.GetString("Q922", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q923() As String
            Get
                Return ResourceManager.GetString("Q923", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q924() As String
            Get
                Return ResourceManager.GetString("Q924", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q925() As String
            Get
                Return ResourceManager.GetString("Q925", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q926() As String
            Get
                Return ResourceManager.GetString("Q926", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q927() As String
            Get
                Return ResourceManager.GetString("Q927", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q928() As String
            Get
                Return ResourceManager.GetString("Q928", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q929() As String
            Get
                Return ResourceManager.GetString("Q929", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q93() As String
            Get
                Return ResourceManager.GetString("Q93", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q930() As String
            Get
                Return ResourceManager.GetString("Q930", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q931() As String
            Get
                Return ResourceManager.GetString("Q931", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q932() As String
            Get
                Return ResourceManager.GetString("Q932", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q933() As String
            Get
                Return ResourceManager.GetString("Q933", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q934() As String
            Get
                Return ResourceManager.GetString("Q934", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q935() As String
            Get
                Return ResourceManager.GetString("Q935", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q936() As String
            Get
                Return ResourceManager.GetString("Q936", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q937() As String
            Get
                Return ResourceManager.GetString("Q937", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q938() As String
            Get
                Return ResourceManager.GetString("Q938", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q939() As String
            Get
                Return ResourceManager.GetString("Q939", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q94() As String
            Get
                Return ResourceManager.GetString("Q94", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q940() As String
            Get
                Return ResourceManager.GetString("Q940", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q941() As String
            Get
                Return ResourceManager.GetString("Q941", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q942() As String
            Get
                Return ResourceManager.GetString("Q942", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q943() As String
            Get
                Return ResourceManager.GetString("Q943", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q944() As String
            Get
                Return ResourceManager.GetString("Q944", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q945() As String
            Get
                Return ResourceManager.GetString("Q945", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q946() As String
            Get
                Return ResourceManager.GetString("Q946", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q947() As String
            Get
                Return ResourceManager.GetString("Q947", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q948() As String
            Get
                Return ResourceManager.GetString("Q948", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q949() As String
            Get
                Return ResourceManager.GetString("Q949", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q95() As String
            Get
                Return ResourceManager.GetString("Q95", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q950() As String
            Get
                Return ResourceManager.GetString("Q950", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q951() As String
            Get
                Return ResourceManager.GetString("Q951", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q952() As String
            Get
                Return ResourceManager.GetString("Q952", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q953() As String
            Get
                Return ResourceManager.GetString("Q953", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q954() As String
            Get
                Return ResourceManager.GetString("Q954", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q955() As String
            Get
                Return ResourceManager.GetString("Q955", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q956() As String
            Get
                Return ResourceManager.GetString("Q956", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q957() As String
            Get
                Return ResourceManager.GetString("Q957", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q958() As String
            Get
                Return ResourceManager.GetString("Q958", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q959() As String
            Get
                Return ResourceManager.GetString("Q959", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q96() As String
            Get
                Return ResourceManager.GetString("Q96", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q960() As String
            Get
                Return ResourceManager.GetString("Q960", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q961() As String
            Get
                Return ResourceManager.GetString("Q961", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q962() As String
            Get
                Return ResourceManager.GetString("Q962", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q963() As String
            Get
                Return ResourceManager.GetString("Q963", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q964() As String
            Get
                Return ResourceManager.GetString("Q964", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q965() As String
            Get
                Return ResourceManager.GetString("Q965", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q966() As String
            Get
                Return ResourceManager.GetString("Q966", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q967() As String
            Get
                Return ResourceManager.GetString("Q967", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q968() As String
            Get
                Return ResourceManager.GetString("Q968", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q969() As String
            Get
                Return ResourceManager.GetString("Q969", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q97() As String
            Get
                Return ResourceManager.GetString("Q97", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q970() As String
            Get
                Return ResourceManager.GetString("Q970", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q971() As String
            Get
                Return ResourceManager.GetString("Q971", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q972() As String
            Get
                Return ResourceManager.GetString("Q972", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q973() As String
            Get
                Return ResourceManager.GetString("Q973", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q974() As String
            Get
                Return ResourceManager.GetString("Q974", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q975() As String
            Get
                Return ResourceManager.GetString("Q975", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q976() As String
            Get
                Return ResourceManager.GetString("Q976", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q977() As String
            Get
                Return ResourceManager.GetString("Q977", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q978() As String
            Get
                Return ResourceManager.GetString("Q978", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q979() As String
            Get
                Return ResourceManager.GetString("Q979", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q98() As String
            Get
                Return ResourceManager.GetString("Q98", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q980() As String
            Get
                Return ResourceManager.GetString("Q980", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q981() As String
            Get
                Return ResourceManager.GetString("Q981", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q982() As String
            Get
                Return ResourceManager.GetString("Q982", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q983() As String
            Get
                Return ResourceManager.GetString("Q983", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q984() As String
            Get
                Return ResourceManager.GetString("Q984", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q985() As String
            Get
                Return ResourceManager.GetString("Q985", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q986() As String
            Get
                Return ResourceManager.GetString("Q986", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q987() As String
            Get
                Return ResourceManager.GetString("Q987", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q988() As String
            Get
                Return ResourceManager.GetString("Q988", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q989() As String
            Get
                Return ResourceManager.GetString("Q989", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q99() As String
            Get
                Return ResourceManager.GetString("Q99", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q990() As String
            Get
                Return ResourceManager.GetString("Q990", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q991() As String
            Get
                Return ResourceManager.GetString("Q991", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q992() As String
            Get
                Return ResourceManager.GetString("Q992", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q993() As String
            Get
                Return ResourceManager.GetString("Q993", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q994() As String
            Get
                Return ResourceManager.GetString("Q994", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q995() As String
            Get
                Return ResourceManager.GetString("Q995", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q996() As String
            Get
                Return ResourceManager.GetString("Q996", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q997() As String
            Get
                Return ResourceManager.GetString("Q997", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q998() As String
            Get
                Return ResourceManager.GetString("Q998", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q999() As String
            Get
                Return ResourceManager.GetString("Q999", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReworkSelect01() As String
            Get
                Return ResourceManager.GetString("ReworkSelect01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReworkSelect02() As String
            Get
                Return ResourceManager.GetString("ReworkSelect02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReworkSelect03() As String
            Get
                Return ResourceManager.GetString("ReworkSelect03", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReworkSelect04() As String
            Get
                Return ResourceManager.GetString("ReworkSelect04", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReworkSelect05() As String
            Get
                Return ResourceManager.GetString("ReworkSelect05", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReworkSelect06() As String
            Get
                Return ResourceManager.GetString("ReworkSelect06", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property salesdetail() As String
            Get
                Return ResourceManager.GetString("salesdetail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SapFormCPath01() As String
            Get
                Return ResourceManager.GetString("SapFormCPath01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SapFormCPath02() As String
            Get
                Return ResourceManager.GetString("SapFormCPath02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SapForms01() As String
            Get
                Return ResourceManager.GetString("SapForms01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SapForms02() As String
            Get
                Return ResourceManager.GetString("SapForms02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property selectDescOwner() As String
            Get
                Return ResourceManager.GetString("selectDescOwner", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sendoperationrequest01() As String
            Get
                Return ResourceManager.GetString("sendoperationrequest01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SendOutSelect01() As String
            Get
                Return ResourceManager.GetString("SendOutSelect01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SendOutSelect02() As String
            Get
                Return ResourceManager.GetString("SendOutSelect02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShowCriticalPathbyModelList01() As String
            Get
                Return ResourceManager.GetString("ShowCriticalPathbyModelList01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShowCriticalPathbyModelList02() As String
            Get
                Return ResourceManager.GetString("ShowCriticalPathbyModelList02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sizeequivquery01() As String
            Get
                Return ResourceManager.GetString("sizeequivquery01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sizeequivquery02() As String
            Get
                Return ResourceManager.GetString("sizeequivquery02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sizeequivquery03() As String
            Get
                Return ResourceManager.GetString("sizeequivquery03", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sizeequivquery04() As String
            Get
                Return ResourceManager.GetString("sizeequivquery04", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sizeequivquery05() As String
            Get
                Return ResourceManager.GetString("sizeequivquery05", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sizeequivquery06() As String
            Get
                Return ResourceManager.GetString("sizeequivquery06", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SOCopyItems01() As String
            Get
                Return ResourceManager.GetString("SOCopyItems01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SOCopyItems02() As String
            Get
                Return ResourceManager.GetString("SOCopyItems02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo01() As String
            Get
                Return ResourceManager.GetString("stockinfo01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo02() As String
            Get
                Return ResourceManager.GetString("stockinfo02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo03() As String
            Get
                Return ResourceManager.GetString("stockinfo03", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo04() As String
            Get
                Return ResourceManager.GetString("stockinfo04", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo05() As String
            Get
                Return ResourceManager.GetString("stockinfo05", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo06() As String
            Get
                Return ResourceManager.GetString("stockinfo06", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo07() As String
            Get
                Return ResourceManager.GetString("stockinfo07", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo08() As String
            Get
                Return ResourceManager.GetString("stockinfo08", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo09() As String
            Get
                Return ResourceManager.GetString("stockinfo09", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo10() As String
            Get
                Return ResourceManager.GetString("stockinfo10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo11() As String
            Get
                Return ResourceManager.GetString("stockinfo11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo12() As String
            Get
                Return ResourceManager.GetString("stockinfo12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property stockinfo13() As String
            Get
                Return ResourceManager.GetString("stockinfo13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WhsStoresSelect01() As String
            Get
                Return ResourceManager.GetString("WhsStoresSelect01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WhsStoresSelect02() As String
            Get
                Return ResourceManager.GetString("WhsStoresSelect02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WhsStoresSelect03() As String
            Get
                Return ResourceManager.GetString("WhsStoresSelect03", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
