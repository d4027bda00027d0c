' Partial designer half of a UserControl that declares its toolbar controls, pipe-separated
' unit-name lists for seven measurement categories, and a list of file names.
Imports System.Data.SQLite
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ctrlCalculators
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses; btnMailbox is a
    ''' plain Button and btnColor a PictureBox, so neither is a toolbar item.
    ''' </summary>
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents btnPrint As ToolStripButton
    Friend WithEvents btnSave As ToolStripButton
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents btnAdd As ToolStripButton
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents btnRemove As ToolStripButton
    Friend WithEvents sepPDFSave As ToolStripSeparator
    Friend WithEvents btnCopy As ToolStripButton
    Friend WithEvents btnMailbox As Button
    Friend WithEvents sepCount As ToolStripSeparator
    Friend WithEvents lblCount As ToolStripLabel
    Friend WithEvents btnColor As PictureBox

    ''' <summary>
    ''' Seven category names separated by "|"; the units for Weight are held in MASS_VALUES rather
    ''' than in a constant named after Weight.
    ''' </summary>
    Private Const CONVERSION_TYPES As String = "Length|Weight|Volume|Speed|Power|Temperature|Area"

    ''' <summary>
    ''' Splitting on "|" gives eleven unit names, with metric units first and imperial units after
    ''' them.
    ''' </summary>
    Private Const LENGTH_VALUES As String = "Kilometer(s)|Meter(s)|Decimeter(s)|Centimeter(s)|Millimeter(s)|" &
                                           "Micrometer(s)|Nanometer(s)|Mile(s)|Yard(s)|Feet|Inches"

    Private Const AREA_VALUES As String = "Hectares|Acres|Square Rods|Square Miles|Square Yards|" &
                                          "Square Feet|Square Meters|Square Kilometers"

    Private Const MASS_VALUES As String = "Kilogram(s)|Gram(s)|Milligram(s)|Metric Tonne(s)|Short Ton(s)|" &
                                           "Long Ton(s)|Pound(s)|Ounce(s)"

    Private Const VOLUME_VALUES As String = "Liter(s)|Milliliter(s)|Cubic Centimeter(s)|Cubic Decimeter(s)|Quart(s)|" &
                                            "Pint(s)|Gallon(s)|Cup(s)|Cubic Feet|Fluid Ounce(s)|Cubic Inch(es)"

    Private Const SPEED_VALUES As String = "Kilometers/Hour|Miles/Hour|Meters/Hour|Meters/Second|Feet/Hour|Knots"

    Private Const POWER_VALUES As String = "Horsepower|Watts|Kilowatts|Joules/Second"

    ''' <summary>
    ''' Only three scale names, the shortest of the unit lists.
    ''' </summary>
    Private Const TEMPERATURE_VALUES As String = "Degrees Centigrade|Degrees Fahrenheit|Kelvins"

#Region "Form Level Variables "
    '
    'form variables
    '

#End Region

    ''' <summary>
    ''' Not initialized here, so it stays Nothing until something assigns it.
    ''' </summary>
    Private _fileList As List(Of String)

    'Time form variables

    'Savings form variables

    'Future Value form variables

End Class
