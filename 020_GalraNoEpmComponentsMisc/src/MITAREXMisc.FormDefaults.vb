' Helpers for preparing Windows Forms screens and reading list data. One function reads a
' tab-separated column from a list item's tag, and another splits and rejoins delimited text.
' Three routines walk a control tree recursively to apply fonts, default colors and sizes, or a
' disabled read-only look. The tag lookup hands its column extraction to the string splitter. The
' walkers share the class fields fntDefaultForm and fntDefaultControls, which each call creates at
' its start. Controls are mostly reached through late binding on Object, so member names resolve
' only at run time.
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities


Partial Public Class MITAREXMisc

        Inherits MarshalByRefObject

        ''' <summary>
        ''' Returns column iColumn of the tab-separated TagVariant on list item iRow. Any run-time
        ''' error jumps to OldMethod, which returns Nothing only when the list holds more than one
        ''' item and item 1 carries a non-String tag. Every other path ends in an empty string,
        ''' including iRow = -1 and a missing item or tag.
        ''' </summary>
        Public Function MMGetCurrentComboValue(oCtrl As Object, iColumn As Integer, iRow As Integer) As Object

            On Error GoTo OldMethod

            If iRow <> -1 Then

                If Not IsNothing(oCtrl.ListItems.Item(iRow)) Then

                    If Not IsNothing(oCtrl.ListItems.Item(iRow).tagvariant) Then

                        ' Passing 1 as the upper bound still yields one column, because
                        ' StringParse raises iThru to iFrom. For example, a tag of "A<tab>B<tab>C"
                        ' with iColumn 2 returns "B".
                        Return StringParse(CStr(oCtrl.ListItems.Item(iRow).TagVariant), vbTab, iColumn, 1)

                    End If

                End If

            End If

            GoTo Exit_Function

OldMethod:

            If oCtrl.ListCount > 1 Then

                If Not IsNothing(oCtrl.ListItems.Item(1)) Then

                    If Not IsNothing(oCtrl.ListItems.Item(1).tagvariant) Then

                        If Not TypeOf oCtrl.ListItems.Item(1).tagvariant Is String Then

                            Return Nothing

                        End If

                    End If

                End If

            End If

Exit_Function:

            Return String.Empty

        End Function

        ''' <summary>
        ''' Returns the iFrom-th element of sText split on sSeparator. When iThru exceeds iFrom, it
        ''' returns elements iFrom through iThru, each followed by the separator. Empty text, an
        ''' empty separator, or an iFrom beyond the element count gives an empty string.
        ''' </summary>
        Public Function StringParse(sText As String, sSeparator As String, iFrom As Integer, iThru As Integer) As String
            Dim iLoop As Integer

            Dim iFlag As Integer
            Dim sNew As String = String.Empty
            Dim sElements As String()
            StringParse = String.Empty
            If String.IsNullOrEmpty(sText) Then Exit Function
            If String.IsNullOrEmpty(sSeparator) Then Exit Function
            ' Bounds are normalized: a non-positive iFrom becomes 1, and an iThru below iFrom
            ' becomes iFrom, which selects a single element.
            If (iFrom <= 0) Then iFrom = 1

            If iThru < iFrom Then iThru = iFrom

            ' StringSplitOptions.None keeps empty elements, so adjacent separators still count as
            ' positions; "a,,c" with iFrom 3 returns "c".
            sElements = sText.Split(New String() {sSeparator}, StringSplitOptions.None)

            If sElements.Length < iFrom Then Exit Function
            If sElements.Length <= 0 Then Exit Function


            If iFrom = 1 AndAlso iFrom = iThru Then
                If iFlag = 1 Then
                    StringParse = String.Empty
                Else
                    StringParse = sElements(iFrom - 1)
                End If
            Else
                If iFrom = iThru Then
                    StringParse = sElements(iFrom - 1)
                Else
                    'Each element is followed by a separator
                    For iLoop = iFrom To Math.Min(iThru, sElements.Length)
                        ' The range stops at the last element, so "a,b,c" with 2 through 9 gives
                        ' "b,c," including a trailing separator.
                        sNew = sNew & sElements(iLoop - 1) & sSeparator
                    Next iLoop

                    StringParse = sNew
                End If
            End If
        End Function

        ''' <summary>
        ''' Gives every control in the collection a newly created default font, then recurses into
        ''' its children. Children of UserControls other than the tab control and tab page are not
        ''' visited here.
        ''' </summary>
        Public Sub SetFormFonts(Controls As Control.ControlCollection)
            fntDefaultForm = New Font(constDefaultFontName, constDefaultFontSize)

            For Each ctrl As Control In Controls

                ctrl.Font = fntDefaultForm

                Dim processChildren As Boolean = True

                '- Do not process children of certain "UserControls"
                If TypeOf ctrl Is UserControl Then
                    processChildren = False
                    If TypeOf ctrl Is MITAREXTabControl Then
                        processChildren = True
                    ElseIf TypeOf ctrl Is MITAREXTabPage Then
                        processChildren = True
                    End If
                End If


                If ctrl.Controls.Count > 0 Then
                    If processChildren Then
                        SetFormFonts(ctrl.Controls)
                        ' The nested call sets fntDefaultForm to Nothing on exit, so the font is
                        ' recreated here. Without this, later siblings would be assigned Nothing
                        ' as their font.
                        fntDefaultForm = New Font(constDefaultFontName, constDefaultFontSize)
                    End If
                End If

            Next ctrl

            fntDefaultForm = Nothing

        End Sub

        ''' <summary>
        ''' Applies standard colors, accessible names and a control-specific look to oForm and its
        ''' controls. It recurses only into tab controls, tab pages, panels, group boxes and
        ''' MITAREXPanel containers that have children. Each call, recursive ones included, replaces
        ''' fntDefaultControls with a fresh font.
        ''' </summary>
        Public Sub SetFormDefaults(ByRef oForm As Object, Optional bSetFonts As Boolean = True)

            fntDefaultControls = New Font(constDefaultFontName, constDefaultFontSize)

            ' MITAREXPanel keeps its own back color; any other form or container gets the system
            ' control color.
            If Not TypeOf oForm Is MITAREXPanel Then oForm.BackColor = SystemColors.Control

            oForm.AccessibleName = oForm.Name
            oForm.AccessibleDescription = oForm.Name

            Dim ctrl As Object

            For Each ctrl In oForm.Controls

                If (TypeOf ctrl Is Label AndAlso Not TypeOf ctrl Is MITAREXPanel) Then
                    With CType(ctrl, Label)

                        '- Fix flicker issues for label with BackColor
                        .ForeColor = SystemColors.ControlText
                        ' Only labels with Standard flat style become transparent; other styles
                        ' keep their back color.
                        If .FlatStyle = FlatStyle.Standard Then
                            .BackColor = Color.Transparent
                        End If

                    End With
                ElseIf TypeOf ctrl Is MITAREXComboEx Then
                    'fix general look of comboboxes
                    With CType(ctrl, MITAREXComboEx)

                        .BackColor = SystemColors.Window
                        .ForeColor = SystemColors.ControlText
                        .Font = fntDefaultControls
                        If Not .Font.Size = fntDefaultControls.Size Then .Font = fntDefaultControls
                        .MaxListItems = 0
                        .BorderStyle = BorderStyle.None

                    End With
                ElseIf TypeOf ctrl Is GroupBox AndAlso DirectCast(ctrl, GroupBox).ForeColor <> SystemColors.WindowText Then

                    DirectCast(ctrl, GroupBox).ForeColor = SystemColors.WindowText

                ElseIf TypeOf ctrl Is CheckBox Then

                    With CType(ctrl, CheckBox)

                        .ForeColor = SystemColors.ControlText
                        .FlatStyle = System.Windows.Forms.FlatStyle.Standard
                        .BackColor = System.Drawing.Color.Transparent

                        '- Preserve checkbox height so consuming object (Grid) does not have to reproduce this behavior
                        If .Size.Height = 13 Or .Size.Height = 17 Then 'Conditions that indicate this control needs to be re-configured
                            ' Heights of exactly 13 or 17 switch the checkbox to AutoSize. Any
                            ' other height grows by 4 on each run, so a height of 21 becomes 25.
                            .AutoSize = True
                        Else
                            .Size = New System.Drawing.Size(.Size.Width, .Size.Height + 4)
                        End If

                        .UseVisualStyleBackColor = True
                        .UseCompatibleTextRendering = False 'Fix checkbox being seen on forms that do automated reviewing of scans.

                    End With

                End If

                '*** Process "setting" for containers ***
                Dim bSetContainer As Boolean = False

                ' Only these container types are walked. Other controls with children, such as
                ' user controls, are styled at their own level but not below it.
                If TypeOf ctrl Is MITAREXTabControl OrElse
                    TypeOf ctrl Is MITAREXTabPage OrElse
                    TypeOf ctrl Is Panel OrElse
                    TypeOf ctrl Is GroupBox OrElse
                    TypeOf ctrl Is MITAREXPanel Then
                    bSetContainer = True
                Else
                    bSetContainer = False
                End If

                '- Do not continue recursion if "Setting" not available
                If ctrl.Controls.Count <= 0 OrElse bSetContainer = False Then GoTo ctrlDone

                '*** Recursion - and then loop back for next control ***
                SetFormDefaults(ctrl)

ctrlDone:

                ' Every control the loop reaches gets its Name as AccessibleName, whether or not
                ' it was recursed into.
                ctrl.AccessibleName = ctrl.Name
            Next ctrl

            ctrl = Nothing

        End Sub

        ''' <summary>
        ''' Makes a form look read-only by disabling and recoloring controls chosen by their runtime
        ''' class name from TypeName. A subclass with a different class name therefore matches no
        ''' case and is left unchanged. Controls are recursed into unless skipped by Continue For or
        ''' excluded after the Select.
        ''' </summary>
        Public Sub SetReadOnlyForm(ByRef cFrm As Object)
            Dim ctrl As System.Windows.Forms.Control

            'cycle controls and set disabled properties
            For Each ctrl In cFrm.Controls
                Select Case TypeName(ctrl)
                    Case "Label", "MITAREXLabel", "Frame", "CheckBox", "MITAREXCheckBox", "SSFrame", "F1Book", "ListBox", "ListView", "TextBox", "RadioButton", "MITAREXRadioButton", "MMDateCombo", "MITAREXDateCombo", "LinkLabel"
                        ctrl.BackColor = System.Drawing.SystemColors.Control

                        ctrl.Enabled = False
                        ctrl.ForeColor = System.Drawing.Color.Black
                        If TypeOf ctrl Is TextBox Then
                            DirectCast(ctrl, TextBox).Enabled = False
                        End If
                    Case "Button":
                        ' Ampersands are removed so an access-key caption such as "&Close" matches
                        ' "close" in any letter case. That button stays enabled, and Continue For
                        ' skips its children.
                        Dim ctrlText As String = ctrl.Text.ToLower
                        ctrlText = ctrlText.Replace("&", "")
                        If ctrlText.Equals("close") Then
                            'leave the close button as it is
                            Continue For
                        Else
                            ctrl.BackColor = System.Drawing.SystemColors.Control
                            ctrl.Enabled = False
                        End If
                    Case "sitxEdit", "sicrEdit", "silgEdit", "sidbEdit", "sitmEdit"
                        ctrl.BackColor = System.Drawing.SystemColors.Control
                        ctrl.Enabled = False
                        ctrl.TabStop = False
                        ctrl.ForeColor = System.Drawing.Color.Black
                    Case "MITAREXMaskedTextBoxEx", "MITAREXMaskedDoubleBoxEx", "MITAREXMaskedLongBoxEx", "MITAREXMaskedNumericBoxEx", "MITAREXMaskedCurrencyBoxEx"
                        ctrl.BackColor = System.Drawing.SystemColors.Control
                        ctrl.Enabled = False
                        ctrl.TabStop = False
                        ctrl.ForeColor = System.Drawing.Color.Black
                    Case "MITAREXComboEx", "MITAREXSpinner", "MITAREXDropDownEdit", "vsElastic", "SSSpin", "SSComboBoxEx", "SSDropDownEdit", "ComboBox"
                        ctrl.BackColor = System.Drawing.SystemColors.Control
                        ctrl.Enabled = False
                        ctrl.ForeColor = System.Drawing.Color.Black
                    Case "MITAREXListBox", "SftTree"
                        ' List boxes and trees end with a black foreground and skip the recursion
                        ' below through Continue For.
                        ctrl.BackColor = System.Drawing.SystemColors.Control
                        ctrl.ForeColor = System.Drawing.SystemColors.GrayText
                        ctrl.Enabled = False
                        ctrl.ForeColor = System.Drawing.Color.Black
                        Continue For
                    Case "MaskEdBox"
                        ctrl.BackColor = System.Drawing.SystemColors.Control
                        ctrl.Enabled = False
                        ctrl.ForeColor = System.Drawing.Color.Black
                    Case "fpBtn", "MITAREXFpBtn"
                        ' The fpBtn named cmdWhoWhen stays enabled with its own colors.
                        If ctrl.Name <> "cmdWhoWhen" Then
                            ctrl.Enabled = False
                            ctrl.ForeColor = System.Drawing.Color.Black
                        End If
                    Case "vaSpread", "MITAREXSpread":
                        ctrl.BackColor = System.Drawing.SystemColors.Control
                        ' Spreads are not disabled; instead, their OperationMode is set to 1
                        ' through late binding.
                        CObj(ctrl).OperationMode = 1
                    Case "ImGearPageView"
                        ctrl.BackColor = System.Drawing.SystemColors.Control
                        ctrl.Enabled = False
                        ctrl.ForeColor = System.Drawing.Color.Black
                End Select
                'Don't continue to recurse controls
                If TypeOf ctrl Is UI.TALBETRAHelp Then
                ElseIf TypeOf ctrl Is UI.MITAREXComboEx Then
                Else
                    ' Help controls and MITAREXComboEx are not recursed. For any other control,
                    ' the call on that control is made once per child it holds, so a control with
                    ' no children is never recursed into.
                    Dim objControl As Object

                    For Each objControl In ctrl.Controls
                        SetReadOnlyForm(ctrl)
                    Next

                    objControl = Nothing
                End If
            Next

            ctrl = Nothing
        End Sub

    End Class
