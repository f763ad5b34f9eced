' Stand-in for Microsoft.Office.Core (Office's shared type library): only the macro security setting
' that the code assigns to Excel. The Excel stand-in never runs macros, whatever the setting.
Namespace Microsoft.Office.Core
    Public Enum MsoAutomationSecurity
        msoAutomationSecurityLow = 1
        msoAutomationSecurityByUI = 2
        msoAutomationSecurityForceDisable = 3
    End Enum
End Namespace
