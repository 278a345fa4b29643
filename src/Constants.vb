Public Class Constants
    ''' <summary>
    ''' As a Const, this value is compiled into calling code, unlike the Shared ReadOnly fields
    ''' below, which are read at run time.
    ''' </summary>
    Public Const RANGE_WITH_DATA_MESSAGE = "Please select range with data"
    Public Shared ReadOnly XLSX_EXTENSION As String = ".xlsx"
    Public Shared ReadOnly XLS_EXTENSION As String = ".xls"
    Public Shared ReadOnly XLSM_EXTENSION As String = ".xlsm"
    Public Shared ReadOnly XLM_EXTENSION As String = ".xlm"

    Public Shared ReadOnly WORKBOOK_IS_REQUIRED As String = "Workbook is required"

    Public Shared ReadOnly INFO_TITLE As String = "Info"
    Public Shared ReadOnly SUCCESS_TITLE As String = "Success"
    Public Shared ReadOnly ERROR_TITLE As String = "Error"
    Public Shared ReadOnly WARNING_TITLE As String = "Warning"

    Public Shared ReadOnly WORD_FILE_FILTER As String = "Word Files|*.doc;*.docx"
    Public Shared ReadOnly EXCEL_FILE_FILTER As String = "Excel Files|*.xlx;*.xlsx"
    Public Shared ReadOnly POWER_POINT_FILE_FILTER As String = "Power Point Files|*.ppt;*.pptx"
    ''' <summary>
    ''' Excel names a sheet's print area with this suffix, for example "Sheet1!Print_Area".
    ''' </summary>
    Public Shared ReadOnly PRINT_AREA_NAMED_RANGE_IDENTIFIER As String = "!Print_Area"

    Public Shared ReadOnly PRO_TRIAL_DAYS_DURATION_CONFIGURATION As String = "ProTrialDaysDuration"

    ''' <summary>
    ''' Paired with the configuration key above.
    ''' </summary>
    Public Shared ReadOnly PRO_TRIAL_DAYS_DURATION_DEFAULT As Integer = 2

    Public Shared ReadOnly LIGHT_FEATURE_ACCESS_INTERVAL_HOURS_CONFIGURATION As String =
            "LightFeatureAccessIntervalHours"

    ''' <summary>
    ''' Paired with the configuration key above.
    ''' </summary>
    Public Shared ReadOnly LIGHT_FEATURE_ACCESS_INTERVAL_HOURS_DEFAULT As Integer = 12

    ''' <summary>
    ''' Has no ^ or $ anchors, so a match succeeds when an address appears anywhere inside a longer
    ''' string.
    ''' </summary>
    Public Shared ReadOnly EMAIL_REGEX_PATTERN As String = "\w+([-+.]\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*"

    'NOTE for excel column width 1 pixel = 7.12 unit of column width
    Public Shared ReadOnly WIDTH_PIXEL_RATIO As Double = 7.12

    Public Shared ReadOnly SYMMETRIC_KEY As String = "YOUR_SYMMETRIC_KEY_HERE"
    Public Shared ReadOnly SQL_SERVER_USERNAME As Byte() = New Byte() {}
    Public Shared ReadOnly SQL_SERVER_PASSWORD As Byte() = New Byte() {}
    Public Shared ReadOnly OCR_USERNAME_KEY As Byte() = New Byte() {}
    Public Shared ReadOnly OCR_LICENSE_CODE As Byte() = New Byte() {}

    Public Shared ReadOnly GOOGLE_MAPS_API_KEY As Byte() = New Byte() {}
    Public Shared ReadOnly OPEN_AI_TOKEN As Byte() = New Byte() {}

End Class
