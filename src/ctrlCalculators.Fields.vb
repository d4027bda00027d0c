' Holds the state of a calculator user control that covers loan, savings, future-value and
' time-to-pay calculations: load, closing and calculated flags, cached text for each calculator,
' and the numbers each one works with. The constructor builds the designer controls, and Dispose
' releases the designer component list before the base class cleans up.
Partial Class ctrlCalculators
    Inherits UserControl
    'local variable(s) to hold property value(s)
    Private _locateKey As String = "FinanceCalcs"
    Private _isLoaded As Boolean = False
    Private _isClosing As Boolean = False

    'delimiters for data parsing
    Private _delimPipe As String = "|"

    Private _isCalculated As Boolean = False

    Private _textDataLoans As String = ""
    Private _textDataSavings As String = ""
    Private _textDataFuture As String = ""
    Private _textDataTime As String = ""
    Private _textData As String = ""

    'minimalist variables for Loan
    Private _dblLoanAmt As Double = 0
    Private _dblIntAmt As Double = 0
    Private _intYears As Integer = 0
    Private _intNumPayments As Integer = 0
    Private _dblPayment As Double = 0
    Private _dblTotPrincipal As Double = 0
    Private _dblTotInterest As Double = 0

    Private _utilType As String = "Loan"

    ''' <summary>
    ''' Read once, when the control instance is created.
    ''' </summary>
    Private _myAppName As String = My.Application.Info.AssemblyName

    ''' <summary>
    ''' Names of currency-valued text boxes, separated by the same "|" character held in _delimPipe;
    ''' _otherFlds lists the remaining numeric inputs the same way.
    ''' </summary>
    Private _currencyFlds As String = "txtLoanAmt|txtLoanTotalPymts|txtLoanTotalInt|txtLoanPayment|txtLoanBalance|txtSaveAmount|txtSaveMonthlyAmt|txtTimeAmount|txtTimeMonthPymt|txtFVPresentValue|txtFVMonthlyAmt|txtFVAmount"
    Private _otherFlds As String = "txtLoanIntRate|txtLoanYears|txtLoanMonths|txtSaveIntRate|txtSaveYears|txtTimeIntRate|txtTimeMonths|txtTimeYears|txtFVIntRate|txtFVYears"

    Private _lastType As String = "Length"
    Private _sectionKey As String = "PDFMerger"

    Private _timeLoanAmount As Double = 0
    Private _timeIntRate As Double = 0
    Private _timeMonthlyPymt As Double = 0
    Private _timeNumMonths As Double = 0
    Private _timeNumYears As Double = 0

    Private _saveAmount As Double = 0
    Private _saveIntRate As Double = 0
    Private _saveNumYears As Double = 0
    Private _saveMonthlyAmt As Double = 0

    Private _fvPresentValue As Double = 0
    Private _fvIntRate As Double = 0
    Private _fvNumYears As Double = 0
    Private _fvMonthlyAmt As Double = 0
    Private _fvAmount As Double = 0

    ''' <summary>
    ''' Taken from gPrefs when the control is constructed, so later preference changes do not reach
    ''' this field.
    ''' </summary>
    Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base class is disposed even if releasing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
