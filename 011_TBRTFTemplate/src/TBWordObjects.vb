Imports System
Imports Microsoft
Imports System.Text
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text.RegularExpressions.Regex

Public Class TBWordObjects
	Protected wordApp As Object
	Protected doc As Object
	Protected aRange As Object   '+ base docment range,for accessing top level formfields
	Protected tSelection As Object 'to use for resetting selection
	Protected selRange As Object   'for filling current selection
	Protected ff As Object   '+ object type formfield
	Protected tRange As Object
	Protected mTbl As Object
	Protected c1 As Object
	Protected c2 As Object
	Protected c3 As Object
	Protected cColor As Object
	
	Protected Const twdCollapseStart As Int32 = 1
	Protected Const twdCollapseEnd As Int32 = 0
	Protected Const twdRegularText As Int32 = 0
	Protected Const twdFieldFormTextInput As Int32 = 70
	Protected Const wdAlignParagraphRight As Int32 = 2
	Protected Const wdCharacter As Int32 = 1
	Protected Const wdExtend As Int32 = 1
	Protected Const wdBorderLeft As Int32 = -2
	Protected Const wdBorderRight As Int32 = -4
	Protected Const wdBorderBottom As Int32 = 3
	Protected Const wdLineStyleNone As Int32 = 0
	Protected Const wdColorGray10 As Int32 = 15132390
	Protected Const wdColorGray20 As Int32 = 13421772
	Protected Const wdColorWhite As Int32 = 16777215
	Protected Const wdLineStyleSingle As Int32 = 1
	
	Protected Const wdCollapseEnd As Int32 = 0
	Protected Const wdNumberText As Int32 = 1
	Protected Const wdCollapseStart As Int32 = 1
	
	Protected Const wdFieldFormTextInput As Int32 = 70
	Protected Const wdRegularText As Int32 = 0
	Protected Const wdAlignParagraphCenter = 1
	Protected Const wdCellAlignVerticalCenter = 1
	Protected Const wdLine = 5
	' Word's built-in heading style ids (WdBuiltinStyle).
	Protected Const wdStyleHeading1 As Int32 = -2
	Protected Const wdStyleHeading2 As Int32 = -3
	Protected Const wdStyleHeading3 As Int32 = -4
	Protected Const wdStyleHeading4 As Int32 = -5
	Protected Const wdStyleHeading5 As Int32 = -6
	Protected Const wdStyleHeading6 As Int32 = -7
	Protected Const wdStyleHeading7 As Int32 = -8
	Protected Const wdStyleHeading8 As Int32 = -9
	Protected Const wdStyleHeading9 As Int32 = -10
	Private _openFlg As Boolean = False
	
	Private _listWVals As New Dictionary(Of String, String)
	
	Public _selIndex As Integer = -1
	
	
	Public Structure FFStructure
		Public text As String
		Public rstart As Integer
		Public rend As Integer
		Public orgTagString As String
		Public tagString As String
		Public refNumber As Integer
		
		Public Sub New(ByVal pt As String, ByVal ps As Integer, ByVal pe As Integer)
			text = pt
			rstart = ps
			rend = pe
			orgTagString = ""
			tagString = ""
			refNumber = -1
		End Sub
	End Structure
	
	Private _Listff As New List(Of FFStructure)
	

	
	Private _WVMaxNum As Integer = 0
	Private Const WVPREFIX As String = "xdo"
	Private _WVMode As TalmeTix.TBProperty.WVModes
	Private _WVdone As Boolean = False
	Private _wvnumList As New List(Of Integer)
	
	Public Sub New()
		'get active Word application
		wordApp = GetObject(, "Word.Application")
		
		'get active document
		doc = wordApp.ActiveDocument
		
		Call setup()
	End Sub
	
	''' <summary>
	''' A missing file attaches to the running Word's active document instead. GetObject fails when
	''' Word is not running.
	''' </summary>
	Public Sub New(ByVal pPath As String)

		If System.IO.File.Exists(pPath) Then
			wordApp = CreateObject("Word.Application")
			doc = wordApp.Documents.Open(pPath)
			_openFlg = True
		Else
			wordApp = GetObject(, "Word.Application")
			doc = wordApp.ActiveDocument
		End If
		Call setup()
	End Sub
		
	Protected Sub setup()
		'get top level range
		aRange = doc.Range
		
		'get selection object
		tSelection = wordApp.Selection
		
		'get range from selection
		selRange = wordApp.Selection.Range
		
		tRange = doc.Range(0, 0)
		
		c1 = doc.Range.Shading.BackgroundPatternColor
		c2 = doc.Range.Shading.BackgroundPatternColor
		c3 = doc.Range.Shading.BackgroundPatternColor
		cColor = doc.Range.Shading.BackgroundPatternColor
		
		'get the XDO protection mode
		Dim a = New TalmeTix.TBProperty()
		_WVMode = a.WordVariablesMode
		
	End Sub
		
	Public Sub ColoseObjects()
		Try
			' Only a document this instance opened itself is saved and closed, and its Word
			' instance quit. Errors are ignored.
			If _openFlg Then
				doc.Save()
				doc.Close()
				wordApp.Quit()
				_openFlg = False
			End If
			
		Catch ex As Exception
			
		End Try
	End Sub
		
	'-----------------------------------------------
	'implement xslt20 method
	'-----------------------------------------------
	'check XSLT2.0 status consistency. true => inconsistent
	Public Function IsTemplateXSLT20Inconsistent() As Boolean
		Try
			Dim oCollection As Object = doc.CustomDocumentProperties
			Dim sXslKey As String = "xdo-xslt1.0-compatibility"
			'check if there is FormFields
			If doc.FormFields.Count < 1 Then
				'no formfields
				Return False
			End If
			
			
			Dim isTemplateXsl10Type As Boolean = False
			For Each oProp As Object In oCollection
				If oProp.Name = sXslKey Then
					' Only the value "false" marks the template as XSLT 1.0 compatible. Any other
					' value leaves it unmarked.
					If CStr(oProp.Value).ToLower <> "false" Then 'the wm addin only look for value false 
						Exit For
					Else
						isTemplateXsl10Type = True
					End If
					Exit For
				End If
			Next
			
			Dim xprop = New TalmeTix.TBProperty()
			' For example, IsXsl20 True with the property set to "false" is consistent.
			If xprop.IsXsl20 = isTemplateXsl10Type Then
				Return False
			Else
				Return True
			End If
			
			
			
		Catch ex As Exception
			Return False
		End Try
	End Function
	'set property for xpath 2.0 or 1.0
	Public Sub saveXSLT20Property()
		Try
			Dim oCollection As Object = doc.CustomDocumentProperties
			Dim sXslKey As String = "xdo-xslt1.0-compatibility"
			' The property is always removed first and recreated only for XSLT 2.0, so a non-2.0
			' setting leaves no property.
			For Each oProp As Object In oCollection
				If oProp.Name = sXslKey Then
					oProp.Delete()
					Exit For
				End If
			Next
			'write new xslt value if xpath20
			Dim xprop = New TalmeTix.TBProperty()
			If xprop.IsXsl20 Then
				' Type 4 is the Office string property type, so the value is stored as the text
				' "false".
				oCollection.Add(sXslKey, False, 4, "false") 'false is always pass by wm addin
			End If
			
			
		Catch ex As Exception
			
		End Try
	End Sub
		
	Public Sub removeUnusedWV()
		'if no ff, nothing to remove 
		If doc.FormFields.Count < 1 Then
			Exit Sub
		End If
		
		'make sure all formfield are run once so all wv will be created 
		getFormFieldValueArr(True)
		
		'get all referance number found in xdo-wv and xdo-ff
		Dim listNoRef As New List(Of Integer)
		
		'#1 add number from formfield 
		For Each oFF As FFStructure In _Listff
			listNoRef.Add(oFF.refNumber)
		Next
				
		'#2 add number from inline shapes
		Dim altStr As String
		Dim refTest As String
		Dim refNum As Integer
		
		For i As Integer = 0 To doc.InlineShapes.Count - 1
			altStr = doc.InlineShapes(i + 1).AlternativeText
			If altStr.IndexOf("ref:") >= 0 Then
				altStr = altStr.Substring(altStr.IndexOf("ref:"))
			End If
			' Alt text of the form "...ref:xdo0003" counts as a use of variable 3.
			If altStr.StartsWith("ref:") Then
				'save refNum, used the new method getRefNumber
				refTest = altStr.Substring("ref:".Length)
				refNum = getRefNumber(refTest)
				listNoRef.Add(refNum)
			End If
		Next
		
		'get wvlist
		Dim ovar As Object
		Dim wvrefStr As String
		Dim wvrefNum As Integer
		Dim wvnumlist As New List(Of Integer)
		For Each ovar In doc.Variables
			'first remove wv with too recent namespace
			Dim vt As String
			vt = ovar.Name
			If vt.IndexOf(WVPREFIX) >= 0 Then
				vt = vt.Substring(vt.IndexOf(WVPREFIX))
			End If
			If vt.StartsWith(WVPREFIX) Then
				Try
					wvrefNum = Me.getRefNumber(ovar.Name)
					wvnumlist.Add(wvrefNum)
				Catch ex As Exception
					
				End Try
			End If
		Next
		
			
		'get filter the wv list agains formfield/shape reference list
		Dim testnum As Integer
		Dim isfound As Boolean
		For Each testnum In wvnumlist
			isfound = False
			For Each listRef As Integer In listNoRef
				If testnum = listRef Then
					isfound = True
					Exit For
				End If
			Next
			' Variables referenced by neither a form field nor an inline shape are deleted. A
			' failed delete is ignored.
			If isfound = False Then
				Try
					doc.Variables(getRefName(testnum)).Delete()
				Catch ex As Exception
					
				End Try
			End If
		Next
	End Sub
	
	'retrieve all reference to worsvariable defined in word - can be used later to check validity and to pass to htmlutility when needed
	Private Sub setWordVariableList()
		_listWVals.Clear()
		_wvnumList.Clear()
		Dim base64dec As New TalmeTix.Base64
		Dim allVals As String = ""
		Dim allkeys As String = ""
		Dim allDecode As String = ""
		For Each obj As Object In doc.Variables
			Dim wvname As String = obj.Name
			allVals = allVals & wvname & vbCrLf
			' Names with text before the prefix still qualify, but are stored under the full name.
			If wvname.IndexOf(WVPREFIX) >= 0 Then
				wvname = wvname.Substring(wvname.IndexOf(WVPREFIX))
			End If
			allkeys = allkeys & wvname & vbCrLf
			allDecode = allDecode & base64dec.Decode(obj.Value) & vbCrLf
			If wvname.StartsWith(WVPREFIX) Then
				' A variable whose value fails to decode is skipped and gets no reference number.
				Try
					_listWVals(obj.Name) = base64dec.Decode(obj.Value)
					'save the WV refNumber
					checkWVName(obj.Name)
				Catch ex As Exception
					
				End Try
			End If
		Next
	End Sub
	
	Private Sub checkWVName(ByVal name As String)
		Dim num As Integer = getRefNumber(name)
		_wvnumList.Add(num)
		If num > _WVMaxNum Then
			_WVMaxNum = num
		End If
	End Sub
		
	'get the referenceNumber from a Tag InsideText
	Public Function getRefNumber(ByVal tagInside As String) As Integer
		' Returns -1 unless the text starts with the prefix and the rest is numeric. "xdo0012"
		' gives 12, "ref:xdo0012" gives -1.
		Dim num As Integer = -1
		Dim work As String = tagInside
		If work.StartsWith(WVPREFIX) Then
			work = work.Substring(WVPREFIX.Length)
			If IsNumeric(work) Then
				num = Integer.Parse(work)
			End If
		End If
		Return num
	End Function
	
	Public Function getFormFieldTextArr() As String()
		Try
			Dim arr(_Listff.Count) As String
			Dim i As Object = 0
			For Each oFF As FFStructure In _Listff
				arr(i) = oFF.text
				i += 1
			Next
			Return arr
		Catch ex As Exception
			Dim arr(1) As String
			Return arr
		End Try
	End Function
		
	Public Sub selectOne()
		Try
			wordApp.Selection.FormFields.Item(1).Range.Select
		Catch ex As Exception
			
		End Try
	End Sub
	
	Public Sub refreshFFArr()
		getFormFieldValueArr()
	End Sub
	
	'method for view edit formfield
	'return the word value is it exist
	Public Function getWVValue(ByVal tagstr As String) As String
		' Returns the input unchanged unless it is a ref: tag naming a known, non-empty variable.
		Call setWordVariableList()
		Dim rtnvalue As String = tagstr
		Dim work As String
		Dim tagObj As New TBEditFF.Tag("")
		work = tagObj.stripTag(tagstr)
		Dim wvLinked As String = ""
		'if variable is already defined 
		If work.StartsWith("ref:") Then
			Dim key As String = work.Substring("ref:".Length)
			Dim wvout As String = ""
			If _listWVals.TryGetValue(key, wvout) Then
				wvLinked = _listWVals(key)
			End If
			If wvLinked.Length > 0 Then
				rtnvalue = wvLinked
			End If
		End If
		Return rtnvalue
	End Function
	
	Public Function getFormFieldValueArr(Optional ByVal pFlg As Boolean = True) As String()
		Try
			Dim tFlg As Boolean = pFlg
			
			Call setWordVariableList()
			
			'determine total count
			Dim count As Integer
			' pFlg False reads the selection's fields, but falls back to the whole document when
			' the selection has none.
			If tFlg Then
				count = aRange.FormFields.Count
			Else
				count = selRange.FormFields.Count
				If count < 1 Then
					count = aRange.FormFields.Count
					tFlg = True
				End If
			End If
				
				
			Dim selStart As Integer = selRange.start
			Dim selEnd As Integer
			
			Dim refVal As String
			
			Dim ReplacedArr(count) As String
			Dim mainSb As New Text.StringBuilder
			Dim newArr(count) As String
			_Listff.Clear()
			
			Dim selectedIndex = -1
			Dim ff As FFStructure
			
			Dim ff_Tagstr As String
			Dim ff_helptext As String
			
			For i As Integer = 0 To count - 1
				
				If tFlg Then
					ff_Tagstr = aRange.FormFields.Item(i + 1).StatusText
					ff_helptext = aRange.FormFields.Item(i + 1).HelpText
					selEnd = aRange.FormFields.Item(i + 1).Range.Start
					ff = New FFStructure(aRange.FormFields.Item(i + 1).TextInput.Default, selEnd, aRange.FormFields.Item(i + 1).Range.End)
				Else
					ff_Tagstr = selRange.FormFields.Item(i + 1).StatusText
					ff_helptext = selRange.FormFields.Item(i + 1).HelpText
					selEnd = selRange.FormFields.Item(i + 1).Range.Start
					ff = New FFStructure(selRange.FormFields.Item(i + 1).TextInput.Default, selEnd, selRange.FormFields.Item(i + 1).Range.End)
				End If
				
				ReplacedArr(i) = ff_Tagstr & ff_helptext
				ff.orgTagString = ff_Tagstr & ff_helptext
				
				_Listff.Add(ff)
				
				' A field starting exactly at the selection start wins. Otherwise the first field
				' starting after the selection start is chosen below.
				If selStart = selEnd Then _selIndex = i
				If selectedIndex = -1 And selStart < selEnd Then selectedIndex = i
				
			Next
		
			
			'if selection did not match exactly any formfield
			If _selIndex = -1 Then
				_selIndex = selectedIndex
			End If
			
			'check if need to replace formfield with wordvariable/visual part
			Dim tmgr As New TBEditFF.TagManager(ReplacedArr)
			Dim finalString As String
			Dim curIndex As Integer = -1
			Dim refStr As String = ""
			For i As Integer = 0 To tmgr.Count - 1
				Dim refFound As Boolean = False
				Dim ffSB As New Text.StringBuilder
				Dim vFound As Boolean = False
				For j As Integer = 0 To tmgr.Item(i).Count - 1
					Dim tObj = tmgr.Item(i, j)
					Dim inText As String = tObj.InsideText.Trim
					
					'check if wv or inside text
					If inText.StartsWith("ref:") Then
						'the tagstring start with ref: 
						Dim key As String = inText.Substring("ref:".Length)
						Dim wvout As String = ""
						
						If _listWVals.TryGetValue(key, wvout) Then
							ffSB.Append(_listWVals(key))
							'save the WV refNumber
							checkWVName(key)
							
							If Not refFound Then
								curIndex = getRefNumber(key)
								refStr = _listWVals(key)
							End If
							refFound = True
						Else
							'the wordvariable cannot be found - just display tagstr
							ffSB.Append(tObj.generate)
						End If
					Else
						'need to know if it is value field
						If Not vFound Then
							ffSB.Append(ReplacedArr(i))
							vFound = True
						End If
					End If
				Next
				
				
				newArr(i) = ffSB.ToString
				' A reference number is recorded whenever the field holds a reference; the first
				' reference found is used.
				If refFound Then
					'update the refnumber in the _Listff array
					Dim fstruct As FFStructure = _Listff(i)
					fstruct.tagString = refStr
					fstruct.refNumber = curIndex
					_Listff(i) = fstruct
				End If
			Next
			ReplacedArr = Nothing
			
			
			_WVdone = True
			Return newArr
		Catch ex As Exception
			Dim arr(1) As String
			Return arr
		End Try
	End Function
	
	Public Sub selectFF(ByVal index As Integer, Optional ByVal isAll As Boolean = True)
		' Index 0 and 1 both select the first field. Both branches treat the index as 1-based:
		' Word's collection directly, _Listff through index - 1.
		If index < 0 Then Exit Sub
		'check if first element need to be selected first one index is 1
		If index = 0 Then index = 1
		If isAll Then
			aRange.FormFields.Item(index).select
			selRange = wordApp.Selection.Range
		Else
			selRange.SetRange(_Listff.Item(index - 1).rstart, _Listff.Item(index - 1).rend)
			selRange.select
			tSelection.Range.SetRange(_Listff.Item(index - 1).rstart, _Listff.Item(index - 1).rend)
		End If
	End Sub
	
	Public Sub runVBA(ByVal funcName As String)
		Try
			wordApp.Run(funcName)
			
		Catch ex As Exception
			
		End Try
	End Sub
	
	''' <summary>
	''' The number is zero-padded to four digits, so 7 becomes "xdo0007".
	''' </summary>
	Private Function getRefName(ByVal num As Integer) As String
		Return WVPREFIX & num.ToString.PadLeft(4, "0")
	End Function
	
	'get new reference from internal list
	Private Function getNewRefName() As String
		' The first free number from 1 to 9999 is reserved in _wvnumList at once, so repeated
		' calls in one pass never hand out the same name. Returns "" when all numbers are taken.
		For num As Integer = 1 To 9999
			If Not _wvnumList.Contains(num) Then
				Call _wvnumList.Add(num)
				Return getRefName(num)
			End If
		Next
		Return ""
	End Function
	
	Public Function getRefTag(ByVal tagstr As String) As String
		Return "<?ref:" & tagstr & "?>"
	End Function
	
	Public Function setWordVariable(ByVal tag As String) As String
		Return setWordVariable(-1, tag)
	End Function
	
	''' <summary>
	''' Reuses the field's existing variable only when no other field in _Listff points to the same
	''' number. A shared variable gets a new one instead, so the other fields keep their value.
	''' </summary>
	Public Function setWordVariable(ByVal ffindex As Integer, ByVal tag As String) As String
		Dim rtn As String = ""
		Try
			Dim val As String = tag
			Dim base64enc As New TalmeTix.Base64
			val = base64enc.Encode(tag)
			Dim isLinked As Boolean = False
				
			'check if it is a original worsvariable - if isLinked =True
			If ffindex >= 0 And ffindex < _Listff.Count Then
				Dim selFF As FFStructure = _Listff.Item(ffindex)
				If selFF.refNumber > -1 Then
					Dim subcount As Integer = 0
					For Each s As FFStructure In _Listff
						If s.refNumber = selFF.refNumber Then subcount += 1
					Next
					If subcount <= 1 Then
						rtn = getRefName(selFF.refNumber)
						Dim wvout As String = ""
						If _listWVals.TryGetValue(rtn, wvout) Then
							doc.Variables(rtn).Value = val
							isLinked = True
						End If
					End If
				End If
			End If
			
			'only create new var if selection has a value
			If val = "" Then
				Return ""
			End If
				
			'create new var if isLinked=false
			If Not isLinked Then
				rtn = getNewRefName()
				doc.Variables.Add(rtn, val)
			End If
				
			
		Catch ex As Exception
			
		End Try
		
		Return rtn
	End Function
	
	Public Function getWVMosdestatus(ByVal tagstr As String) As Boolean
		' In NamespaceOnly mode a variable is used only for tags over 390 characters. Any other
		' mode value gives False.
		If _WVMode = TalmeTix.TBProperty.WVModes.All Then
			Return True
		ElseIf _WVMode = TalmeTix.TBProperty.WVModes.None Then
			Return False
		ElseIf _WVMode = TalmeTix.TBProperty.WVModes.NamespaceOnly And tagstr.Length > 390 Then
			Return True
		End If
		Return False
	End Function
	
	''' <summary>
	''' Returns the zero-based position of the selected field among all document fields, or 0 when
	''' none matches or an error occurs.
	''' </summary>
	Public Function replaceFF() As Integer
		Dim rtn = 0
		Try
			ff = wordApp.Selection.FormFields.Item(1)
			Dim count As Integer = aRange.FormFields.Count
			Dim L As Integer = ff.Range.Start
			For i As Integer = 0 To count - 1
				Dim ffStart As Integer = aRange.FormFields.Item(i + 1).Range.Start
				If L = ffStart Then rtn = i
			Next
			
			' Type, default and format are read before Add, so the new text field at the same
			' range gets the same input settings.
			Dim ft As Integer = wordApp.Selection.FormFields.Item(1).TextInput.Type
			Dim fdef = ff.TextInput.Default
			Dim ffor = ff.TextInput.Format
			selRange.SetRange(wordApp.Selection.FormFields.Item(1).Range.Start, wordApp.Selection.FormFields.Item(1).Range.End)
			ff = doc.FormFields.Add(selRange, twdFieldFormTextInput)
			ff.TextInput.EditType(Type:=ft, Default:=fdef, Format:=ffor)
			
		Catch ex As Exception
			
		End Try
		
		Return rtn
	End Function
	
	Public Sub updateFFTagOnly(ByVal ffindex As Integer, ByVal tagstr As String)
		If ffindex < 0 Or ffindex >= aRange.FormFields.Count Then Exit Sub
		Try
			Dim ff_tagString = tagstr
			Dim ff_helpString As String = ""
			Dim showvar As Boolean = getWVMosdestatus(tagstr)
			
			If showvar Then
				Dim wvName As String = setWordVariable(ffindex, tagstr)
				If wvName.Length < 1 And tagstr <> "" Then Exit Sub
				ff_tagString = "<?ref:" & wvName & "?>"
				' An empty tag clears the status text instead of writing an empty reference.
				If tagstr = "" Then ff_tagString = ""
			Else
				'if the tagstr length is more than 135 then first 135 is save as statustext - the rest is help text save as tooltip
				If tagstr.Length > 135 Then
					ff_helpString = Right(ff_tagString, Len(ff_tagString) - 135)
					ff_tagString = Left(ff_tagString, 135)
				End If
			End If
			
			With aRange.FormFields.Item(ffindex + 1)
				.OwnHelp = True
				.OwnStatus = True
				.StatusText = ff_tagString
				.HelpText = ff_helpString

			End With
			
			' Changing field properties this way is not reliably seen as an edit, so the document
			' is marked modified explicitly.
			doc.Saved = False
		Catch ex As Exception
			
		End Try
	End Sub
	
	Public Function addFF(ByVal pR As Object, ByVal tagstr As String) As Object
		Try
			Dim ff_tagString = tagstr
			Dim ff_helpString As String = ""
			Dim showvar As Boolean = getWVMosdestatus(tagstr)
			
			If showvar Then
				' Loads the existing variable numbers first, so getNewRefName does not pick a
				' number already used in the document.
				If Not _WVdone Then getFormFieldValueArr()
				Dim wvName As String = setWordVariable(tagstr)
				If wvName.Length < 1 Then Return Nothing
				ff_tagString = "<?ref:" & wvName & "?>"
			Else
				'if the tagstr length is more than 135 then first 135 is save as statustext - the rest is help text save as tooltip
				If tagstr.Length > 135 Then
					ff_helpString = Right(ff_tagString, Len(ff_tagString) - 135)
					ff_tagString = Left(ff_tagString, 135)
				End If
			End If
			
			ff = pR.FormFields.Add(pR, twdFieldFormTextInput)
			
			With ff
				.OwnHelp = True
				.OwnStatus = True
				.StatusText = ff_tagString
				.helpText = ff_helpString
				.TextInput.Width = 0
			End With
			
			Return ff
		Catch ex As Exception
			Return Nothing
		End Try
		
	End Function
	
End Class
