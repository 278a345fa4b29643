''' <summary>
''' Holds the shared message texts, file-dialog filters, configuration key names with their
''' defaults, an e-mail pattern, a column-width ratio and several raw byte tables used across the
''' add-in. It has no behavior of its own: every member is a constant or a shared read-only field.
''' </summary>
Public Class Constants
    ''' <summary>
    ''' Unlike the other members this is a Const, so its value is copied into calling code at
    ''' compile time rather than read from the class at run time.
    ''' </summary>
    Public Const RANGE_WITH_DATA_MESSAGE = "Please select range with data"
    ''' <summary>
    ''' Each extension keeps its leading dot, the same form that Path.GetExtension returns.
    ''' </summary>
    Public Shared ReadOnly XLSX_EXTENSION As String = ".xlsx"
    Public Shared ReadOnly XLS_EXTENSION As String = ".xls"
    Public Shared ReadOnly XLSM_EXTENSION As String = ".xlsm"
    Public Shared ReadOnly XLM_EXTENSION As String = ".xlm"

    Public Shared ReadOnly WORKBOOK_IS_REQUIRED As String = "Workbook is required"

    Public Shared ReadOnly INFO_TITLE As String = "Info"
    Public Shared ReadOnly SUCCESS_TITLE As String = "Success"
    Public Shared ReadOnly ERROR_TITLE As String = "Error"
    Public Shared ReadOnly WARNING_TITLE As String = "Warning"

    ''' <summary>
    ''' Each filter follows the file dialog "Description|pattern" form, with several patterns in one
    ''' entry separated by semicolons.
    ''' </summary>
    Public Shared ReadOnly WORD_FILE_FILTER As String = "Word Files|*.doc;*.docx"
    Public Shared ReadOnly EXCEL_FILE_FILTER As String = "Excel Files|*.xls;*.xlsx"
    Public Shared ReadOnly POWER_POINT_FILE_FILTER As String = "Power Point Files|*.ppt;*.pptx"
    ''' <summary>
    ''' Excel stores a sheet's print area as a defined name such as "Sheet1!Print_Area", so this
    ''' suffix includes the "!" separator.
    ''' </summary>
    Public Shared ReadOnly PRINT_AREA_NAMED_RANGE_IDENTIFIER As String = "!Print_Area"

    Public Shared ReadOnly PRO_TRIAL_DAYS_DURATION_CONFIGURATION As String = "ProTrialDaysDuration"

    Public Shared ReadOnly PRO_TRIAL_DAYS_DURATION_DEFAULT As Integer = 2

    Public Shared ReadOnly LIGHT_FEATURE_ACCESS_INTERVAL_HOURS_CONFIGURATION As String =
            "LightFeatureAccessIntervalHours"

    Public Shared ReadOnly LIGHT_FEATURE_ACCESS_INTERVAL_HOURS_DEFAULT As Integer = 12

    Public Shared ReadOnly EMAIL_REGEX_PATTERN As String = "\w+([-+.]\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*"

    'NOTE for excel column width 1 pixel = 7.12 unit of column width
    Public Shared ReadOnly WIDTH_PIXEL_RATIO As Double = 7.12

    Public Shared ReadOnly SYMMETRIC_KEY As String = "DalmeVexLocalStandInKey-32-bytes"
    Public Shared ReadOnly SQL_SERVER_USERNAME As Byte() = New Byte() {112, 173, 206, 126, 67, 207, 15, 172, 235, 27, 241, 160, 34, 136, 162, 158}
    Public Shared ReadOnly SQL_SERVER_PASSWORD As Byte() = New Byte() {233, 86, 157, 209, 140, 222, 184, 130, 84, 133, 171, 230, 139, 220, 146, 0}
    Public Shared ReadOnly OCR_USERNAME_KEY As Byte() = New Byte() {247, 76, 71, 0, 139, 44, 47, 40, 27, 160, 96, 45, 63, 202, 88, 88}
    Public Shared ReadOnly OCR_LICENSE_CODE As Byte() = New Byte() {103, 242, 192, 82, 71, 0, 224, 118, 47, 11, 214, 120, 229, 86, 216, 217, 252, 66, 228, 85, 7, 244, 73, 147, 216, 70, 115, 213, 224, 85, 247, 118}

    Public Shared ReadOnly GOOGLE_MAPS_API_KEY As Byte() = New Byte() {203, 41, 72, 255, 29, 181, 26, 31, 110, 215, 176, 170, 7, 252, 107, 104, 106, 131, 112, 105, 220, 170, 194, 16, 149, 69, 33, 76, 197, 172, 118, 150}
    Public Shared ReadOnly OPEN_AI_TOKEN As Byte() = New Byte() {65, 207, 136, 17, 46, 61, 32, 85, 139, 238, 149, 198, 220, 190, 226, 33, 29, 142, 137, 71, 217, 148, 206, 43, 245, 63, 125, 143, 166, 62, 113, 53}

End Class
