' Walks a container's child controls and calls SetOldData on each extended input control to record
' its current value. It recurses into tab controls, tab pages, group boxes and panels. E_PROC
' numbers processing kinds 0 to 3.
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Forms
Public Module modControlComm

   Public Sub psSetOldData(ByRef cntData As System.Windows.Forms.Control)
       Try
           For Each cnt As System.Windows.Forms.Control In cntData.Controls
               Dim typeName As String = cnt.GetType().Name
               ' Matching uses the exact runtime type name, so subclasses of these controls are
               ' skipped. Containers not listed here are also skipped, along with all their
               ' children.
               Select Case typeName
                   Case "TextBoxEx"
                       CType(cnt, TextBoxEx).SetOldData()
                   Case "ComboBoxEx"
                       CType(cnt, ComboBoxEx).SetOldData()
                   Case "RadioButtonEx"
                       CType(cnt, RadioButtonEx).SetOldData()
                   Case "CheckBoxEx"
                       CType(cnt, CheckBoxEx).SetOldData()
                   Case "LabelEx"
                       CType(cnt, LabelEx).SetOldData()
                   Case "TabControlEx", "TabPage", "GroupBox", "Panel"
                       psSetOldData(cnt)
               End Select
           Next
       Catch ex As Exception
           Throw
       End Try
   End Sub

   Public Enum E_PROC As Short
       NON = 0
       INSERT = 1
       UPDATE = 2
       DELETE = 3
   End Enum

End Module
