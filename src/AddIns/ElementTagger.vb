#Region "Imports"
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.UI.Selection
Imports Autodesk.Revit.Attributes
Imports System.Windows.Forms
Imports System.Math

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ElementTagger
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form disposal still runs if disposing the component
        ' container throws, so the window handle and child controls are released either way.
        Try
            ' When disposing is False the call comes from the finalizer, so the managed container
            ' is left alone. The IsNot Nothing check covers the case where no component container
            ' was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing through lets the base Form decide whether to release its managed
            ' resources as well as its native handle.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBoxParam2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelParam2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox180degreeLimit As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' These factor boxes are also plain text, so an empty or non-numeric entry reaches any reader
    ''' as text that still has to be checked before it is treated as a number.
    ''' </summary>
    Friend WithEvents TextBoxFactorY As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFactorX As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxParametersAreDistanceType As System.Windows.Forms.CheckBox
    Friend WithEvents LabelNumElementsSelected As System.Windows.Forms.Label
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents DeleteTemplateButton As System.Windows.Forms.Button
    Friend WithEvents RenameButton As System.Windows.Forms.Button
    Friend WithEvents DeleteFromSourceButton As System.Windows.Forms.Button
    Friend WithEvents LinkLabelElecFixtTagger As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelTagLightFixture As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelTagWarning As System.Windows.Forms.Label
    Friend WithEvents LabelThisTagNotLoaded As System.Windows.Forms.Label
    Friend WithEvents CheckBoxScale As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDeleteExistingTags As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSameSideLimit As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonSelectMultipleViews As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAllInView As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAllElements As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' The base scale is held as text as well, so any comparison with a view scale needs a parse
    ''' first.
    ''' </summary>
    Friend WithEvents TextBoxBaseScale As System.Windows.Forms.TextBox
    Friend WithEvents LabelCustomActive As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonOR As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAND As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Fields declared with Dim in a class are private to it and start as Nothing. These four hold
    ''' no Revit command, application or document until something assigns them, so code that reads
    ''' MyDoc or MyUIDoc earlier gets Nothing.
    ''' </summary>
    Dim revit As ExternalCommandData
    Dim MyApp As UIApplication
    Dim MyUIDoc As UIDocument
    Dim MyDoc As Document

    ''' <summary>
    ''' DoneInitializing starts as False and becomes True only through an explicit assignment.
    ''' </summary>
    Dim DoneInitializing As Boolean
    ''' <summary>
    ''' The three path strings start as Nothing rather than holding any text, so string operations
    ''' on them fail until they are assigned.
    ''' </summary>
    Dim MyDocsPath As String
    Dim RFToolsFilesPath As String
    Dim MyTemplatesFilePath As String
    ''' <summary>
    ''' HasCancelled starts as False. Because it is a field and not a local, it keeps its value
    ''' across calls on the same form instance, so once set it stays set until it is assigned again.
    ''' </summary>
    Dim HasCancelled As Boolean
End Class
