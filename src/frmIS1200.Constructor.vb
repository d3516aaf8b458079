' Builds and tears down the form. The constructor creates fresh SourceGrid3 cell views and resets
' the form's status and flag fields, then lets the designer code build the controls. Dispose
' releases the designer's component container before the base form cleans up.
Imports Microsoft.VisualBasic
Imports System
Imports Microsoft

Imports DevAge.Drawing
Imports SourceGrid3
Imports SourceGrid3.Cells
Imports SourceGrid3.Cells.Editors
Imports SourceGrid3.Cells.Controllers
Imports SourceGrid3.Cells.Views

Partial Public Class frmIS1200
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        ' Each of these fifteen views is a separate new instance, and all exist before
        ' InitializeComponent runs.
        VC_Name_Normal = New SourceGrid3.Cells.Views.Cell
        VC_Name_Run = New SourceGrid3.Cells.Views.Cell
        VC_Name_Next = New SourceGrid3.Cells.Views.Cell
        VC_Fade = New SourceGrid3.Cells.Views.Cell
        VC_Follow = New SourceGrid3.Cells.Views.Cell
        VC_Loop = New SourceGrid3.Cells.Views.Cell
        VC_Loop_Normal = New SourceGrid3.Cells.Views.Cell
        VC_Loop_Run = New SourceGrid3.Cells.Views.Cell
        VC_DMX_Slot = New SourceGrid3.Cells.Views.Cell
        VC_CH_Name = New SourceGrid3.Cells.Views.Cell
        VC_CH_Type0 = New SourceGrid3.Cells.Views.Cell
        VC_CH_Type1 = New SourceGrid3.Cells.Views.Cell
        VC_CH_Type2 = New SourceGrid3.Cells.Views.Cell
        VC_CH_Type3 = New SourceGrid3.Cells.Views.Cell
        VC_err = New SourceGrid3.Cells.Views.Cell
        ' The status text starts empty, the row index at zero and every flag False.
        m_Status = ""
        m_ctrl = False
        m_row = 0
        bCaptureInsert = False
        bLock = False

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are only released on an explicit dispose, and a null container is skipped.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on both paths.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
#End Region

End Class
