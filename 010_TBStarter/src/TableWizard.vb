' Runs a five-step table wizard and turns the user's choices into tables. startModule copies
' display settings from TBProperty into fields, sets up the translator and the temp and image
' paths, then calls start. start builds the forms in order, and handle_forms loops over OpenForm,
' moving _pos until finish, cancel or error. The selections pass between forms through _items,
' _gitems and _sitems. On finish, Wizard2XML writes them to _file, which is reloaded and passed to
' TableGenerator.
Imports TalmeTix
Imports TBTableWizard
Imports TBXSD
Imports TelvaNia
Imports TBRTFTemplate
Imports System.Xml
Imports System.Windows.Forms.Form


Partial Public Class TableWizard
    Inherits TBWordObjectsStart

    Private Const ERROREND As Integer = -1
    Private Const CLICKEDOK As Integer = 0
    Private Const CLICKEDCANCEL As Integer = 1

    ''' <summary>
    ''' Set by setDataPath and passed to every form's constructor in start, so it must be set before
    ''' startModule.
    ''' </summary>
    Private mDataFilePath As String = ""

    Private _bvFile As String = ""
    Private _bvDebug As String = "C:\out.xml"

    ''' <summary>
    ''' 1-based position in _fs. OpenForm shows _fs(_pos - 1), so 1 is the first form added.
    ''' </summary>
    Private _pos As Integer = 1
    Private _f As ParentForm
    Private _br As BResult
    ''' <summary>
    ''' These hold the location of the last form shown. A zero _x centers the next form on screen,
    ''' and any other value reopens it at (_x, _y).
    ''' </summary>
    Private _x As Integer = 0
    Private _y As Integer = 0
    Private _fs As New List(Of ParentForm)
    Private _foreachPath As String = ""
    Private _translator As XliffTranslator
    Private _header_color As String
    Private _abbreviated As Boolean
    Private _hidden As Boolean
    Private _file As String
    Private _imagefile As String
    Private _tabletype As String

    ''' <summary>
    ''' Chosen items feed the later forms. A change in _items clears the group and sort lists, and a
    ''' change in _gitems clears the sort list.
    ''' </summary>
    Private _items As New List(Of WzListItem)
    Private _gitems As New List(Of WzListItem)
    Private _sitems As New List(Of WzListItem)
    Private _pf As Form = New Form_dummy
    Private _isDisplayChange As Boolean = True

    ''' <summary>
    ''' OpenForm converts each form's integer button_res into this enum, so the button numbering
    ''' must follow this order, 0 through 4.
    ''' </summary>
    Public Enum BResult As Byte
        R_NEXT
        R_BACK
        R_FINISH
        R_CANCEL
        R_ERROR
    End Enum

    Overrides Sub setbvFile(ByVal pPath As String)
        _bvFile = pPath
    End Sub

    Overrides Sub setDataPath(ByVal pPath As String)
        mDataFilePath = pPath
    End Sub

    Overrides Function startModule() As Integer
        Try
            Dim mProp As New TBProperty()
            _translator = New XliffTranslator()
            Dim agt As New FileTranslationAgent()
            _translator.addTranslationAgent(agt)
            _translator.setCurrentLocale(mProp.UILocale)
            Dim abbreviated As Boolean = mProp.Field_Abbreviated
            _abbreviated = mProp.Field_Abbreviated
            _header_color = mProp.TableHeaderColor
            _hidden = mProp.Hidden
            _isDisplayChange = mProp.ChangeDisplay

            Dim p As New TBPath()
            p.createTmpDirectory()
            _file = p.getTMPPath() + "\tw.xml"
            _imagefile = p.getIMGPath() + "\bidesigner2.gif"

            ' If the file at _bvDebug exists, a message box is shown and _bvFile points to it
            ' instead.
            If System.IO.File.Exists(_bvDebug) Then
                MessageBox.Show(_bvDebug + "for BV debug")
                _bvFile = _bvDebug
            End If

            start()
            ' Only R_FINISH gives CLICKEDOK (0). Cancel or error gives CLICKEDCANCEL (1), and an
            ' exception gives ERROREND (-1).
            If _br = BResult.R_FINISH Then
                Return CLICKEDOK
            End If
            Return CLICKEDCANCEL
        Catch ex As Exception
            Return ERROREND
        End Try
    End Function

    Sub start()
        ' The order of these Add calls is the page order. All forms share the translator, the
        ' image file and the same _pf instance.
        _fs.Add(New F1(mDataFilePath, _translator, _imagefile, _pf))
        _fs.Add(New F2(mDataFilePath, _translator, _imagefile, _pf))
        _fs.Add(New F3(mDataFilePath, _translator, _imagefile, _pf))
        _fs.Add(New F4(mDataFilePath, _translator, _imagefile, _pf))
        _fs.Add(New F5(mDataFilePath, _translator, _imagefile, _pf))

        If handle_forms() = BResult.R_FINISH Then
            Dim g As New Wizard2XML(_fs)
            g.outputFile = _file
            g.generate()

            Dim d As New XmlDocument
            ' The generated file is loaded back into a DOM because TableGenerator works from
            ' setDomDoc.
            d.Load(g.outputFile)

            Dim o As New TableGenerator()
            o.Abbreviated = _abbreviated
            o.setTranslator(_translator)
            o.TableHeaderColor = _header_color
            o.FontHidden = _hidden
            o.setDomDoc(d)
            o.saveXSLT20Property()
            o.CreateTables()

        End If

        ' Every form is closed, whether the wizard finished or was cancelled, and _pf is closed
        ' after them.
        For Each f As ParentForm In _fs
            f.Close()
        Next

        _pf.Close()

    End Sub

    ''' <summary>
    ''' result starts as R_CANCEL and becomes R_FINISH only when a form returns finish. Error and
    ''' cancel both end the loop as a cancel.
    ''' </summary>
    Function handle_forms() As BResult
        Dim running As Boolean = True
        Dim result As BResult = BResult.R_CANCEL

        While (running)

            _br = OpenForm()

            If _br = BResult.R_FINISH Then
                running = False
                result = BResult.R_FINISH
            ElseIf _br = BResult.R_ERROR Or _br = BResult.R_CANCEL Then
                running = False
                result = BResult.R_CANCEL
            Else
                ' Next raises _pos by one and back lowers it, for example from 3 to 2. When _pos
                ' is 8 it is left unchanged.
                Select Case _pos
                    Case 8
                    Case Else
                        If _br = BResult.R_NEXT Then
                            _pos += 1
                        ElseIf _br = BResult.R_BACK Then
                            _pos -= 1
                        End If
                End Select
            End If
            ' The location of the form just shown is saved, so the next page opens in the same
            ' place.
            _x = _f.Location.X
            _y = _f.Location.Y
        End While
        Return result
    End Function

    ''' <summary>
    ''' Shows the page at _pos (where the last one was left) and returns its button, as the
    ''' wizard's FormHandler.OpenForm does; a page that throws gives R_ERROR.
    ''' </summary>
    Function OpenForm() As BResult
        _f = _fs(_pos - 1)
        ' R_ERROR is the default, so an exception from a form ends the wizard as a cancel.
        Dim br As BResult = BResult.R_ERROR
        Try
            If _x <> 0 Then
                _f.StartPosition = FormStartPosition.Manual
                _f.Location = New Point(_x, _y)
            Else
                _f.StartPosition = FormStartPosition.CenterScreen
            End If
            If TypeOf _f Is F1 Then
                ' Finish is enabled only after the third form has returned at least one item.
                CType(_f, F1).enableFinish = _items.Count > 0
                CType(_f, F1).ShowDlg()
                _tabletype = CType(_f, F1).TableType
            ElseIf TypeOf _f Is F2 Then
                CType(_f, F2).enableFinish = _items.Count > 0
                CType(_f, F2).ShowDlg()
                _foreachPath = CType(_f, F2).ForeachNodePath
            ElseIf TypeOf _f Is F3 Then
                ' The old reference is kept so the new list can be compared with it. Group and
                ' sort choices built on other items are discarded.
                Dim old As List(Of WzListItem) = _items
                CType(_f, F3).ForeachPath = _foreachPath
                CType(_f, F3).ShowDlg()
                _items = CType(_f, F3).Items
                If Not TBTableWizard.ParentForm.isListEqual(old, _items) Then
                    _gitems.Clear()
                    _sitems.Clear()
                End If
            ElseIf TypeOf _f Is F4 Then
                Dim old As List(Of WzListItem) = _gitems
                CType(_f, F4).Items = _items
                CType(_f, F4).TableType = _tabletype
                CType(_f, F4).ShowDlg()
                _gitems = CType(_f, F4).GroupItems
                If Not TBTableWizard.ParentForm.isListEqual(old, _gitems) Then _sitems.Clear()
            ElseIf TypeOf _f Is F5 Then
                CType(_f, F5).Items = _items
                CType(_f, F5).GroupItems = _gitems
                CType(_f, F5).ShowDlg()
                _sitems = CType(_f, F5).SortItems
            End If
            br = CType(CInt(_f.button_res), BResult)
        Catch ex As Exception
        End Try
        Return br
    End Function

End Class
