''' <summary>
''' Shared constants for the application: its title, menu identifiers, a system-settings command
''' name, three-digit category codes for the master tables, sell/stock data codes and weekday
''' characters.
''' </summary>
Public Class Constants
    Public Const ApplicationName As String = "AI 発注システム"

    Public Const MenuIdMainMenu As String = "main"
    Public Const MenuIdSEMenu As String = "se"

    'System Settings Commands
    Public Const SpecialCommandWeatherSettings As String = "WeatherSettings"

    ''' <summary>
    ''' Codes are zero-padded three-digit strings, so text order matches numeric order and leading
    ''' zeros are kept.
    ''' </summary>
    Public Const KbnCodeKbnNameMaster As String = "000"
    Public Const KbnCodeCustomerMaster As String = "001"
    Public Const KbnCodePOSBumonMaster As String = "002"
    Public Const KbnCodePOSClassMaster As String = "003"
    Public Const KbnCodeOrderBumonMaster As String = "004"
    Public Const KbnCodeOrderClassMaster As String = "005"
    Public Const KbnCodeSalesQuantityDiaryMaster As String = "007"
    Public Const KbnCodeArriveQuantityDiaryMaster As String = "008"
    Public Const KbnCodeOrderQuantityDiaryMaster As String = "009"
    Public Const KbnCodeShopInfoMaster As String = "010"
    Public Const KbnCodeBaihenListBumonGroupMaster As String = "011"
    Public Const KbnCodeBaihenListExcludeBumonMaster As String = "012"
    Public Const KbnCodeAIOrderTanaNo As String = "013"
    Public Const KbnCodeTransferTanaNo As String = "014"
    Public Const KbnCodeMinusStockHaikiReason As String = "015"

    'AI Data Kbn Sell or Stock
    Public Const AIDataKbnSellBase As String = ""
    Public Const AIDataKbnStockBase As String = "1"

    ''' <summary>
    ''' Seven characters in Sunday-first order, the same order as DayOfWeek values 0 to 6.
    ''' </summary>
    Public Const weekdayShortString As String = "日月火水木金土"

End Class
