''' <summary>
''' Holds the program-wide settings and shared records that forms read and write directly. The card
''' key and the server address come from environment variables when these are set, and from the
''' defaults here otherwise. HttpComm.HttpPost reads ServerIp and ServerPort on every call. Login,
''' UserCard, SetCard and BuKa are single shared copies of value-type structures. CardBegin and the
''' Final constants give the block range that TEST passes to the card read and write calls.
''' </summary>
Module ModDefinition
    '全局常量定义
    '设置 IC_CARD_KEY（环境变量）时取代下面的密钥
    Public SecretKey As String = If(Environment.GetEnvironmentVariable("IC_CARD_KEY"), "010F0A050409")         '密钥
    ''' <summary>
    ''' This is a Const, so unlike SecretKey it cannot be replaced from the environment.
    ''' </summary>
    Public Const OldKey As String = "FFFFFFFFFFFF"            '出产密钥
    ''' <summary>
    ''' Because this is a Const, any test of it is settled at compile time, and switching the card
    ''' type needs a rebuild.
    ''' </summary>
    Public Const IsCpuCard As Boolean = False                 '是否cpu卡
    '全局变量用户定义
    Public Login As New UserInfo                              '用户登录信息
    ''' <summary>
    ''' It is declared without New, but as a structure it already exists, with every String field
    ''' Nothing until filled. Assigning it to a local copies it, so changes made to that copy are
    ''' not seen here.
    ''' </summary>
    Public UserCard As UserCardInfo                           '用户卡片信息
    ''' <summary>
    ''' The same value-type rules apply as for UserCard: copying it into a local and editing the
    ''' local leaves this shared copy unchanged.
    ''' </summary>
    Public SetCard As SetCardInfo                               '设置卡信息
    Public BuKa As BuKaInfo
    '全局变量定义
    '设置 IC_SERVER_IP / IC_SERVER_PORT（环境变量）时取代下面的地址
    Public ServerIp As String = If(Environment.GetEnvironmentVariable("IC_SERVER_IP"), "http://server.example")
    ''' <summary>
    ''' It is kept as text because it is only concatenated into the URL, and nothing checks that it
    ''' is numeric.
    ''' </summary>
    Public ServerPort As String = If(Environment.GetEnvironmentVariable("IC_SERVER_PORT"), "81")                       '端口号
    Public IsUserList As Boolean                              '是否是发送用户信息
    Public IsTerminalList As Boolean                          '是否是发送终端信息
    Public IsMakeJieSuan As Boolean = False
    '用户卡初始化信息字符串
    Public Const UserCardDelStr As String = "0000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000"

    '制卡初始化信息字符串
    Public Const SetCardDelStr As String = "0000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000"

    '用户卡内容开始扇区
    Public Const CardBegin As Integer = 48
    ''' <summary>
    ''' TEST reads with 62 and CardBegin, the value of SetCardFinal rather than this one. Changing
    ''' either constant does not change those literal calls.
    ''' </summary>
    Public Const UserCardFinal As Integer = 63
    ''' <summary>
    ''' This is one less than UserCardFinal, so a range that starts at CardBegin and ends here stops
    ''' one block before the user-card end.
    ''' </summary>
    Public Const SetCardFinal As Integer = 62

    '用户信息表
    Public Structure UserInfo
        Public id As String
        Public Name As String                                 '用户名
        Public Password As String                            '密码
        Public Region As String                                 '管理区域
        Public TerminalAmount As String                         '终端数量
        Public village As String                                  '绑定村委
        Public dicid As String                                      '地域表ID
        Public Method As String                                       '联网方式
        ''' <summary>
        ''' Ladder limits and unit prices are strings, like every field here. Any arithmetic on them
        ''' needs a parse first, and that parse has to handle an empty or Nothing value.
        ''' </summary>
        Public wjt1 As String                                 '水价梯度1
        Public wjt2 As String                                        '水价梯度2
        Public wjt3 As String                                 '水价梯度3
        Public wjt4 As String                                  '水价梯度4
        Public wdj1 As String                                       '水单价1
        Public wdj2 As String                                  '水单价2
        Public wdj3 As String                                 '水单价3
        Public wdj4 As String                                  '水单价4
        Public ejt1 As String                                         '电价梯度1
        Public ejt2 As String                                        '电价梯度2
        Public ejt3 As String                                  '电价梯度3
        Public ejt4 As String                               '电价梯度4
        Public edj1 As String                                  '电单价1
        Public edj2 As String                                 '电单价2
        Public edj3 As String                                '电单价3
        Public edj4 As String                              '电单价4
        Public shuiupper As String                        '水提前量
        Public dianupper As String                         '电提前量
        Public dianbiaoxishu As String                   '电表系数
    End Structure

    '用户卡信息表
    Public Structure UserCardInfo
        Public Number As String                            '该扇区1块的内容
        ''' <summary>
        ''' This field is separate from the module-level SecretKey of the same name and is reached
        ''' only through a qualified access such as UserCard.SecretKey.
        ''' </summary>
        Public SecretKey As String
        Public Mark As String
        Public Style As String
        Public ID As String
        Public Terminal As String
        Public Icbh As String
        Public IcMbh As String
        Public hold1 As String
        Public Status As String
        Public Well As String
        Public Year As String
        Public WaterUpper As String
        Public DianUpper As String
        Public Land As String
        Public Overage As String
        Public UsedWater As String
        Public UsedElectricity As String
        Public UsedTime As String
        Public LastOverage As String
        Public LastUsedWater As String
        Public LastUsedElectricity As String
        Public LastUsedTime As String
    End Structure

    '设置卡信息表
    Public Structure SetCardInfo
        Public Number As String
        ''' <summary>
        ''' This is also a field separate from the module-level SecretKey.
        ''' </summary>
        Public SecretKey As String                         '密钥
        Public Mark As String                               '标志
        Public Style As String                                '类型
        Public Pump As String                              '水泵功率
        Public Time As String
        Public Count As String
        Public VolLower As String
        Public Method As String                             '联网方式
        Public Selected As String                         '管理区域
        Public Hold2 As String
        Public address As String                          '地址
        Public Hold4 As String
        Public VillageId As String
        Public DianYaUpper As String
        ''' <summary>
        ''' UserInfo has its own dianbiaoxishu field. The two are separate, and nothing here keeps
        ''' them equal.
        ''' </summary>
        Public DianBiaoXiShu As String
        Public Hold3 As String

        Public PressRange As String                        '压力范围
        Public YeweiRange As String                        '液位范围
        Public WaterUpper As String                       '水量上限
        Public ElectricityUpper As String                '电量上限
        Public WaterLadder1 As String                      '水价梯度1
        Public WaterPrice1 As String                        '水单价1
        Public WaterLadder2 As String                      '水价梯度2
        Public WaterPrice2 As String                        '水单价2
        Public WaterLadder3 As String                      '水价梯度3
        Public WaterPrice3 As String                        '水单价3
        Public WaterLadder4 As String                      '水价梯度4
        Public WaterPrice4 As String                        '水单价4
        Public ElectricityLadder1 As String               '电价梯度1
        Public ElectricityPrice1 As String                 '电单价1
        Public ElectricityLadder2 As String               '电价梯度2
        Public ElectricityPrice2 As String                 '电单价2
        Public ElectricityLadder3 As String               '电价梯度3
        Public ElectricityPrice3 As String                 '电单价3
        Public ElectricityLadder4 As String               '电价梯度4
        Public ElectricityPrice4 As String                 '电单价4
    End Structure
    ''' <summary>
    ''' It has the same value-type behaviour as the other records: the shared BuKa variable holds
    ''' Nothing in each field until it is assigned.
    ''' </summary>
    Public Structure BuKaInfo
        Public name As String
        Public ID As String
        Public Type As String
        Public Terminal As String
        Public Land As String
    End Structure

End Module
