' Declares the controls and private state of a wizard-style form that derives from
' eBookGeneralRibbonForm. The declarations include DevExpress layout items, a spin editor, a combo
' box, two parameter text editors, and diagram shapes with connectors. The private state is a
' checkbox-selection helper, a loading splash, two DataTables, an error-type value, a
' CLS_CicloAutorizacion business object and a template field collection. This part holds
' declarations only, with no methods or initialisation, so every reference field starts as
' Nothing.
Imports DevExpress.Images
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraNavBar
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Funciones
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.BusinessLayer.Procesos
Imports LORVAVEX.MINETRA.Satelites.AutorizaNET.Core.EntityObjects
Imports LORVAVEX.MINETRA.WinForms.Common
Imports LORVAVEX.PROCNASA.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AuthorizationCycleWizardForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets code in the same assembly reach these controls, and lets this class
    ''' attach handlers through Handles clauses. Assigning a new instance to one of these fields
    ''' moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents LayoutControlItem28 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem18 As DevExpress.XtraLayout.EmptySpaceItem
    ''' <summary>
    ''' TextEditMinutos is a SpinEdit despite its name, so its value is the spin editor's numeric
    ''' value rather than free text.
    ''' </summary>
    Friend WithEvents TextEditMinutos As DevExpress.XtraEditors.SpinEdit
    ''' <summary>
    ''' Three diagram shapes and three diagram connectors are declared here, and any connector can
    ''' link two shapes in a DevExpress diagram.
    ''' </summary>
    Friend WithEvents DiagramShape1 As DevExpress.XtraDiagram.DiagramShape
    Friend WithEvents DiagramShape2 As DevExpress.XtraDiagram.DiagramShape
    Friend WithEvents DiagramShape3 As DevExpress.XtraDiagram.DiagramShape
    Friend WithEvents DiagramConnector1 As DevExpress.XtraDiagram.DiagramConnector
    Friend WithEvents DiagramConnector2 As DevExpress.XtraDiagram.DiagramConnector
    Friend WithEvents DiagramConnector3 As DevExpress.XtraDiagram.DiagramConnector
    Friend WithEvents ComboBoxEditTipo As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem11 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem19 As DevExpress.XtraLayout.EmptySpaceItem
    ''' <summary>
    ''' TextEditParametrosAutorizar and TextEditParametrosRechazar are separate plain TextEdit
    ''' editors, each with its own layout item.
    ''' </summary>
    Friend WithEvents TextEditParametrosAutorizar As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem32 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TextEditParametrosRechazar As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem33 As DevExpress.XtraLayout.LayoutControlItem

    ' -- --------------------------------------------------------------------------------------- -- '
    ' -- Definition of variables
    ' --
    ' -- --------------------------------------------------------------------------------------- -- '
#Region "Definition of variables"
    ' -- --------------------------------------------------------------------------------------- -- '
    ' -- Grid Check Box for readonly.
    ' --
    ' -- --------------------------------------------------------------------------------------- -- '
    Private TempGridCheckMarksSelection As GridCheckMarksSelection

    ''' <summary>
    ''' Splash holds at most one CTRL_LoadingSplash reference at a time and stays Nothing until some
    ''' code assigns it.
    ''' </summary>
    Private Splash As CTRL_LoadingSplash

    ' -- --------------------------------------------------------------------------------------- -- '
    ' -- DataTables.    
    ' --
    ' -- --------------------------------------------------------------------------------------- -- '
    Private dtEstaciones As DataTable
    ''' <summary>
    ''' dtAutorizacion and the fields that follow start as Nothing, except ErroresCiclo, which
    ''' starts at the enum's zero value. Any reader must assign these fields or check them first.
    ''' </summary>
    Private dtAutorizacion As DataTable

    ' -- --------------------------------------------------------------------------------------- -- '
    ' -- Tipos de error que se pueden regresar.
    ' --
    ' -- --------------------------------------------------------------------------------------- -- '
    Private ErroresCiclo As CLS_EnumInfo.TiposErrores
    ' -- --------------------------------------------------------------------------------------- -- '
    ' -- Business Object layer
    ' --
    ' -- --------------------------------------------------------------------------------------- -- '
    Private CicloAutorizacion As CLS_CicloAutorizacion

    ' -- --------------------------------------------------------------------------------------- -- '
    ' -- Business Entities
    ' --
    ' -- --------------------------------------------------------------------------------------- -- '

    Private Fields As CLS_Template_Field_Collection
#End Region

End Class
