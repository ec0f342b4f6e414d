' A modal dialog that records what the user wants printed and in which order, for the caller to
' read after it closes. Radio-button handlers keep optPrint and optOrder in step with the checked
' buttons. They also enable the order group only for choices that include substances. Both Print
' and Preview close the dialog with OK, and only Print also sets doPrint to True.
Partial Public Class FormPrintSelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Friend doPrint As Boolean = False
    ''' <summary>
    ''' Starts at the first enum member and changes only when a print-option button is checked.
    ''' </summary>
    Friend optPrint As OPT_PRINT = OPT_PRINT.optPrintAllSubstances
    Friend optOrder As OPT_ORDER = OPT_ORDER.optOrderByNumber

    Friend Enum OPT_PRINT
        optPrintAllSubstances
        optPrintEric
        optPrintEricSubst
        optPrintSelEric
        optPrintSelEricSubst
    End Enum

    Friend Enum OPT_ORDER
        optOrderByNumber
        optOrderByName
    End Enum


    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        doPrint = True
        DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click
        ' Leaves doPrint False, so a caller seeing OK can tell preview from print.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetup.Click
        ' Opens printer setup through the main form while this dialog stays open.
        FormMain.mainform.printSetup()
    End Sub

    Private Sub FormPrintSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        translateControls(Me)
    End Sub

    ''' <summary>
    ''' Fires for the button losing its check as well as the one gaining it. Each time it reads the
    ''' whole group, so the result depends only on which button is checked now. The Eric-only
    ''' choices disable the order group.
    ''' </summary>
    Private Sub optPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPrintAllEric.CheckedChanged, optPrintAllEricSubst.CheckedChanged, optPrintComplSubst.CheckedChanged, optPrintSelEric.CheckedChanged, optPrintSelEricSubst.CheckedChanged
        If optPrintComplSubst.Checked Then
            optPrint = OPT_PRINT.optPrintAllSubstances
            gbPrintOrder.Enabled = True
        ElseIf optPrintAllEric.Checked Then
            optPrint = OPT_PRINT.optPrintEric
            gbPrintOrder.Enabled = False
        ElseIf optPrintAllEricSubst.Checked Then
            optPrint = OPT_PRINT.optPrintEricSubst
            gbPrintOrder.Enabled = True
        ElseIf optPrintSelEric.Checked Then
            optPrint = OPT_PRINT.optPrintSelEric
            gbPrintOrder.Enabled = False
        ElseIf optPrintSelEricSubst.Checked Then
            optPrint = OPT_PRINT.optPrintSelEricSubst
            gbPrintOrder.Enabled = True
        End If
    End Sub

    Private Sub optOrder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOrderSubstance.CheckedChanged, optOrderUN.CheckedChanged
        ' If neither button is checked, optOrder keeps its previous value.
        If optOrderSubstance.Checked Then
            optOrder = OPT_ORDER.optOrderByName
        ElseIf optOrderUN.Checked Then
            optOrder = OPT_ORDER.optOrderByNumber
        End If
    End Sub

    ''' <summary>
    ''' False disables both selection-based print options and True enables them.
    ''' </summary>
    Friend WriteOnly Property haveSelected() As Boolean
        Set(ByVal Value As Boolean)
            optPrintSelEric.Enabled = Value
            optPrintSelEricSubst.Enabled = Value
        End Set
    End Property

End Class
