Imports System.IO
Imports telriNia.xtDefinition

Public Class TobFileManager

	' Constants for buffer sizes
	Const cstTobBufSize As Integer = 20000000   ' 今のところ２千万バイトと仮定
	Private TobFs As FileStream
	Private TobWriter As BinaryWriterTobExt
	Private TobReader As BinaryReaderTobExt
	Private Source As New Source
	Private KeySource As New Source

#Region "Glossary Properties"
	Private m_Status As Integer
	Private m_Open As Boolean
	Private m_Order As Integer
	Private m_Products As Boolean
	Private m_Transparent As Boolean
	Private m_FlectionSource As Boolean
	Private m_termtype As String
	Private m_tobtype As String
	Private m_PermitExtract As Boolean
	Private m_PermitList As Boolean
	Private m_Abbreviation As Boolean

	' Create file
	' Property values are assigned to respective MyLabel.

	' Public Property Get
	Public Property HD0_ID() As String
		Get
			HD0_ID = MyLabelHD0.ID
		End Get
		Set(ByVal value As String)
			MyLabelHD0.ID = value
		End Set
	End Property

	Public Property Version() As String
		Get
			Version = MyLabelHD0.Version
		End Get
		Set(ByVal value As String)
			MyLabelHD0.Version = value
		End Set
	End Property

	Public ReadOnly Property TobType() As String
		Get
			TobType = m_tobtype
		End Get
	End Property

	Public ReadOnly Property TermType() As String
		Get
			TermType = m_termtype
		End Get
	End Property

	Public Property DateWritten() As String
		Get
			DateWritten = MyLabelHD0.DateWritten
		End Get
		Set(ByVal value As String)
			MyLabelHD0.DateWritten = value
		End Set
	End Property

	Public Property ProductType() As Boolean
		Get
			ProductType = m_Products
		End Get
		Set(ByVal value As Boolean)
			m_Products = value
		End Set
	End Property

	Public Property Transparent() As Boolean
		Get
			Transparent = m_Transparent
		End Get
		Set(ByVal value As Boolean)
			m_Transparent = value
		End Set
	End Property

	Public Property FlectionSource() As Boolean
		Get
			FlectionSource = m_FlectionSource
		End Get
		Set(ByVal value As Boolean)
			m_FlectionSource = value
		End Set
	End Property

	Public Property PermitExtract() As Boolean
		Get
			PermitExtract = m_PermitExtract
		End Get
		Set(ByVal value As Boolean)
			m_PermitExtract = value
		End Set
	End Property

	Public Property PermitList() As Boolean
		Get
			PermitList = m_PermitList
		End Get
		Set(ByVal value As Boolean)
			m_PermitList = value
		End Set
	End Property

	Public Property Abbreviation() As Boolean
		Get
			Abbreviation = m_Abbreviation
		End Get
		Set(ByVal value As Boolean)
			m_Abbreviation = value
		End Set
	End Property

	Public Property HD1_ID() As String
		Get
			HD1_ID = MyLabelHD1.ID
		End Get
		Set(ByVal value As String)
			MyLabelHD1.ID = value
		End Set
	End Property

	Public ReadOnly Property GlossaryNameDisplay() As String
		Get
			If MyLabelHD1.GlossaryName <> "" Then
				GlossaryNameDisplay = MyLabelHD1.GlossaryName
			Else
				GlossaryNameDisplay = "(" + cExtractFileName(m_Path) + ")"
			End If
		End Get
	End Property

	Public Property GlossaryName() As String
		Get
			GlossaryName = MyLabelHD1.GlossaryName
		End Get
		Set(ByVal value As String)
			MyLabelHD1.GlossaryName = value
		End Set
	End Property

	Public Property OriginalDocument() As String
		Get
			OriginalDocument = MyLabelHD1.OriginalDocument
		End Get
		Set(ByVal value As String)
			MyLabelHD1.OriginalDocument = value
		End Set
	End Property

	Public Property ApplicationField() As String
		Get
			ApplicationField = MyLabelHD1.ApplicationField
		End Get
		Set(ByVal value As String)
			MyLabelHD1.ApplicationField = value
		End Set
	End Property

	Public Property GlossaryComment() As String
		Get
			GlossaryComment = MyLabelHD1.GlossaryComment
		End Get
		Set(ByVal value As String)
			MyLabelHD1.GlossaryComment = value
		End Set
	End Property

	Public Property HD2_ID() As String
		Get
			HD2_ID = MyLabelHD2.ID
		End Get
		Set(ByVal value As String)
			MyLabelHD2.ID = value
		End Set
	End Property

	Public Property Editors() As String
		Get
			Editors = MyLabelHD2.Editors
		End Get
		Set(ByVal value As String)
			MyLabelHD2.Editors = value
		End Set
	End Property

	Public Property Publisher() As String
		Get
			Publisher = MyLabelHD2.Publisher
		End Get
		Set(ByVal value As String)
			MyLabelHD2.Publisher = value
		End Set
	End Property

	Public Property History() As String
		Get
			History = MyLabelHD2.History
		End Get
		Set(ByVal value As String)
			MyLabelHD2.History = value
		End Set
	End Property

	Public Property EditorsMemoHD2() As String
		Get
			EditorsMemoHD2 = MyLabelHD2.EditorsMemo
		End Get
		Set(ByVal value As String)
			MyLabelHD2.EditorsMemo = value
		End Set
	End Property

	Public ReadOnly Property GlossaryPath() As String
		Get
			GlossaryPath = m_Path
		End Get
	End Property

	Public ReadOnly Property LabelHeader() As String
		Get
			LabelHeader = SaveLabel
		End Get
	End Property

	Public ReadOnly Property FileSize() As Long
		Get
			FileSize = m_FileSize
		End Get
	End Property

	Public ReadOnly Property SeekedEntry() As TerminologyItem_A
		Get
			SeekedEntry = SaveEntry
		End Get
	End Property

	Public ReadOnly Property SeekedEntryIndex() As Integer
		Get
			SeekedEntryIndex = m_Index
		End Get
	End Property

	Public ReadOnly Property EOE() As Integer
		Get
			EOE = EntryEnd
		End Get
	End Property

	Public ReadOnly Property nEntry() As Integer
		Get
			nEntry = m_Items
		End Get
	End Property

	Public ReadOnly Property SourcePosition() As Integer
		Get
			SourcePosition = m_Position
		End Get
	End Property

	Public ReadOnly Property Elength() As Integer
		Get
			Elength = m_Length
		End Get
	End Property

	Public ReadOnly Property Eword() As String
		Get
			Eword = m_Eword
		End Get
	End Property

	Public ReadOnly Property HitAbbreviation() As Boolean
		Get
			Return m_HitAbbreviation
		End Get
	End Property

	Public ReadOnly Property Jword() As String
		Get
			Jword = m_Jword
		End Get
	End Property
#End Region

	' Status 0:normal,  1:file not found
	Public Property tobStatus() As Integer
		Get
			tobStatus = m_Status
		End Get
		Set(ByVal value As Integer)
			m_Status = value
		End Set
	End Property

	' Availability is checked at open state
	Public Property tobOpen() As Boolean
		Get
			tobOpen = m_Open
		End Get
		Set(ByVal value As Boolean)
			m_Open = value
		End Set
	End Property

	Public Property tobOrder() As Integer
		Get
			tobOrder = m_Order
		End Get
		Set(ByVal value As Integer)
			m_Order = value
		End Set
	End Property

	Default Public ReadOnly Property tobListStart(ByVal n As Integer) As Integer
		Get
			If n >= 0 Then
				tobListStart = AlphabetIndex(n)
			Else
				tobListStart = gListPosition(Chr(CInt(n / 2 + 96)), AlphabetIndex(0), AlphabetIndex(0) + AlphabetTotal(0))
			End If
		End Get
	End Property

	Public ReadOnly Property tobCapital(ByVal n As Integer) As Integer
		Get
			If n >= 0 Then
				tobCapital = AlphabetTotal(n)
			Else
				tobCapital = AlphabetTotal(0)
			End If
		End Get
	End Property

	Private MyLabelHD0 As New TOB_HD0
	Private MyLabelHD1 As New TOB_HD1
	Private MyLabelHD2 As New TOB_HD2
	Private MyFirstItem As Integer
	'
	Private FileNumber As Integer
	Private FileName As String
	Private m_Path As String
	Private m_Items As Integer
	Private m_FileSize As Long
	Private LastIndex As Integer
	Private MyIndex() As Integer
	Private LastKeyTable As Integer
	Private KeyTable() As String
	Private IndexPointer() As Integer
	Private AlphabetIndex() As Integer
	Private AlphabetTotal() As Integer
	Private KeyArray() As ListEntry
	Private MyAddressHD1 As Integer
	Private MyAddressHD2 As Integer
	Private SaveLabel As String
	Private SaveOption As String
	Private SaveMode As String
	Private m_Position As Integer
	Private m_Length As Integer
	Private m_Eword As String
	Private m_HitAbbreviation As Boolean
	Private m_Jword As String
	Private SaveEntry As New TerminologyItem_A
	Private m_Index As Integer
	Private m_LastEntry As Integer
	Private Current As Integer
	Private EntryEnd As Integer
	Private SaveHit() As HitEntry
	Private sv_Count As Integer
	Private SeqKey As Integer
	Private IdxSeeked() As Integer = {-1}
	Private SampleIdxTable() As Integer
	Private IdxCount As Integer
	Private IdxPtr As Integer

	'
	' Open file, set property values
	Public Function gOpenOld(ByVal path As String) As Integer
		Dim idx As Integer


		On Error GoTo L0
		m_Open = False
		m_Status = TobError.normal
		m_Path = path
		FileName = m_Path
		FileNumber = FreeFile()
		If Dir(m_Path, FileAttribute.Normal) = "" Then
			m_Status = TobError.FileNotExist
			Return m_Status
		End If
		TobFs = New FileStream(path, FileMode.Open, FileAccess.Read)
		TobReader = New BinaryReaderTobExt(TobFs)
		TobFs.Seek(0, SeekOrigin.Begin)

		' Read Label0
		MyLabelHD0 = TobReader.ReadLabelHd0


		'check label ID
		If MyLabelHD0.ID <> TobLabelHDR0 Then
			TobFs.Close()
			m_Status = TobError.FileNotTob
			Return m_Status
		End If

		' Check Version
		Dim strlen As Integer = MyLabelHD0.Version.Length
		Dim slashidx As Integer = InStr(1, MyLabelHD0.Version, "/")
		If slashidx > 0 AndAlso strlen - slashidx > 0 Then
			m_tobtype = Mid$(MyLabelHD0.Version, slashidx + 1, 1)
		Else
			m_tobtype = "?"
		End If
		If InStr(1, TobFormatAcceptable, m_tobtype) <= 0 Then
			TobFs.Close()
			m_Status = TobError.FileNotSuported
			Return m_Status
		Else
			If slashidx > 0 AndAlso strlen - slashidx > 1 Then
				m_termtype = Mid$(MyLabelHD0.Version, slashidx + 2, 1)
			Else
				m_termtype = "?"
			End If
			If InStr(1, TwhFormatAcceptable, m_termtype) <= 0 Then
				TobFs.Close()
				m_Status = TobError.EntryNotSuported
				Return m_Status
			End If
		End If

		' Check permission for using Glossary.
		If MyLabelHD0.GLSMK = sGenPassword(1, True, MyLabelHD0.DateWritten) Then
			m_Products = True
		Else
			m_Products = False
		End If

		If MyLabelHD0.PermitExtract = sGenPassword(2, True, MyLabelHD0.DateWritten) Then
			m_PermitExtract = True
		Else
			m_PermitExtract = False
		End If
		If MyLabelHD0.PermitList = sGenPassword(3, True, MyLabelHD0.DateWritten) Then
			m_PermitList = True
		Else
			m_PermitList = False
		End If
		If MyLabelHD0.Abbreveation = "1" Then
			m_Abbreviation = True
		Else
			m_Abbreviation = False
		End If

		'    Input Label 1,2
		TobFs.Seek(MyLabelHD0.AddressHD1, SeekOrigin.Begin)
		MyLabelHD1 = TobReader.ReadLabelHd1
		'
		TobFs.Seek(MyLabelHD0.AddressHD2, SeekOrigin.Begin)
		MyLabelHD2 = TobReader.ReadLabelHd2

		'    Counts and table addresses must describe data inside this file
		Dim tobLength As Long = TobFs.Length
		If MyLabelHD0.NumberOfEntries < 0 OrElse MyLabelHD0.NumKeyTable < 0 _
			OrElse CLng(MyLabelHD0.IndexAddress) < 0 _
			OrElse CLng(MyLabelHD0.IndexAddress) + CLng(MyLabelHD0.NumberOfEntries) * 4 > tobLength _
			OrElse CLng(MyLabelHD0.KeyTableAddress) < 0 _
			OrElse CLng(MyLabelHD0.KeyTableAddress) + CLng(MyLabelHD0.NumKeyTable) > tobLength _
			OrElse CLng(MyLabelHD0.IndexPointerAddress) < 0 _
			OrElse CLng(MyLabelHD0.IndexPointerAddress) + CLng(MyLabelHD0.NumKeyTable) * 4 > tobLength Then
			TobFs.Close()
			m_Status = TobError.FileNotOpened
			Return m_Status
		End If

		'    Input Index Table
		ReDim Preserve MyIndex(MyLabelHD0.NumberOfEntries)
		TobFs.Seek(MyLabelHD0.IndexAddress, SeekOrigin.Begin)
		For idx = 0 To MyLabelHD0.NumberOfEntries - 1
			MyIndex(idx) = TobReader.ReadInt32
		Next idx

		' Key Table
		ReDim Preserve KeyTable(MyLabelHD0.NumKeyTable)
		TobFs.Seek(MyLabelHD0.KeyTableAddress, SeekOrigin.Begin)
		For idx = 0 To MyLabelHD0.NumKeyTable - 1
			KeyTable(idx) = TobReader.ReadString
		Next idx

		' Key pointer
		ReDim Preserve IndexPointer(MyLabelHD0.NumKeyTable)
		TobFs.Seek(MyLabelHD0.IndexPointerAddress, SeekOrigin.Begin)
		For idx = 0 To MyLabelHD0.NumKeyTable - 1
			IndexPointer(idx) = TobReader.ReadInt32
		Next idx

		' Alphabet Index
		ReDim AlphabetIndex(28 * 2)
		TobFs.Seek(MyLabelHD0.AlphabetIndexAddress, SeekOrigin.Begin)
		For idx = 0 To 55
			AlphabetIndex(idx) = TobReader.ReadInt32
		Next idx
		ReDim AlphabetTotal(28)
		TobFs.Seek(MyLabelHD0.AlphabetTotalTable, SeekOrigin.Begin)
		For idx = 0 To 27
			AlphabetTotal(idx) = TobReader.ReadInt32
		Next idx

		' All Entries
		m_Items = MyLabelHD0.NumberOfEntries
		LastIndex = 0
		If m_Items > 0 Then
			LastIndex = m_Items - 1
		End If
		LastKeyTable = MyLabelHD0.NumKeyTable - 1
		m_FileSize = TobFs.Length
		m_Open = True
		Return m_Status

		' Error Check
L0:
		If TobFs IsNot Nothing Then TobFs.Close()
		If Err.Number = 75 Then ' path not found
			m_Status = TobError.PathIllegal
		Else
			m_Status = TobError.FileNotOpened
		End If
		Return m_Status
	End Function
	''' <summary>
	''' Open file for save
	''' </summary>
	''' <param name="path">
	''' Save file path
	''' </param>
	''' <param name="nkey">
	''' Number of words in thesaurus
	''' </param>
	''' <returns>
	''' return value is error number.
	''' value = 0 : normal end
	''' value <> 0 : abnormal end
	''' </returns>
	Public Function gOpenNew(ByVal path As String, ByVal nkey As Integer) As Integer
		Dim context As String
		Dim alphlen As Integer

		Try
			ReDim KeyArray(nkey * 5)
			FileNumber = FreeFile()
			FileName = path
			If Dir(path, FileAttribute.Hidden Or FileAttribute.ReadOnly Or FileAttribute.System Or FileAttribute.Directory) <> "" Then
				If GetAttr(path) And (FileAttribute.Hidden Or FileAttribute.ReadOnly Or FileAttribute.System Or FileAttribute.Directory) Then
					context = "ファイル： " + path + vbLf + vbLf + _
					 "このファイルには書き込むことができません。"
					MsgBox(context)
					Return -1
				Else
					Kill(path)
				End If
			End If
			TobFs = New FileStream(path, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.Read, cstTobBufSize)
			TobWriter = New BinaryWriterTobExt(TobFs)
			TobReader = New BinaryReaderTobExt(TobFs)
			MyLabelHD0 = sGenLabelHD0()

			TobFs.Seek(0, SeekOrigin.Begin)
			TobWriter.Write(MyLabelHD0)
			MyFirstItem = TobFs.Position       ' Label記録済み
			m_Items = 0
			LastIndex = 0
			LastKeyTable = 0
			Dim i As Integer

			' Create Alphabet table
			alphlen = 28
			ReDim AlphabetIndex((alphlen * 2))
			For i = 0 To alphlen * 2
				AlphabetIndex(i) = -1
			Next i
			ReDim AlphabetTotal(alphlen)

			Return 0
		Catch
			If Err.Number = 75 Then
				context = "無効なパス名であるためこのファイルはオープンできませんでした。"
			ElseIf Err.Number = 55 Then
				context = "このファイルは他のプログラムで使用中です。"
			Else
				context = "「TOBの作成」で予期しないエラーが発生しました。" & vbCr & _
					"エラー番号：" & Str(Err.Number) & "   " & Err.Description
			End If
			MsgBox(context)
			Return -1
		End Try
	End Function

	' Save most recently updated propery label
	''' <summary>
	''' Save updated label, close file
	''' </summary>
	Public Sub gClose()
		Dim aLE As ListEntry
		Dim iEnt As Integer
		Dim j As Integer


		If Not IsNothing(FileNumber) Then
			' Save Index
			ReDim Preserve KeyArray(LastKeyTable - 1)
			If Not IsNothing(KeyArray) Then
				Array.Sort(KeyArray)
			End If

			ReDim KeyTable(KeyArray.Length)
			ReDim IndexPointer(KeyArray.Length)
			For Each aLE In KeyArray
				KeyTable(iEnt) = aLE.entrykey
				IndexPointer(iEnt) = aLE.entryid
				iEnt += 1
			Next

			'==================================================================
			' Save positions and Addresses(Label,Index,KeyTables..)
			'
			MyLabelHD0 = sGenLabelHD0()

			MyLabelHD0.IndexAddress = TobFs.Seek(0, SeekOrigin.End)
			MyLabelHD0.NumberOfEntries = m_Items
			MyLabelHD0.NumKeyTable = LastKeyTable
			' Index table
			For j = 0 To MyLabelHD0.NumberOfEntries - 1
				TobWriter.Write(MyIndex(j))
			Next
			MyIndex = Nothing
			' Key list
			MyLabelHD0.KeyTableAddress = TobFs.Position
			For j = 0 To MyLabelHD0.NumKeyTable - 1
				TobWriter.Write(KeyTable(j))
			Next

			' Key Index
			MyLabelHD0.IndexPointerAddress = TobFs.Position
			For j = 0 To MyLabelHD0.NumKeyTable - 1
				TobWriter.Write(IndexPointer(j))
			Next
			IndexPointer = Nothing

			' Save Alphabet table
			sGenAlphabetIndex()
			MyLabelHD0.AlphabetIndexAddress = TobFs.Position
			For j = 0 To 55
				TobWriter.Write(AlphabetIndex(j))
			Next j

			MyLabelHD0.AlphabetTotalTable = TobFs.Position
			For j = 0 To 27
				TobWriter.Write(AlphabetTotal(j))
			Next j

			AlphabetTotal = Nothing
			AlphabetIndex = Nothing
			KeyTable = Nothing
			KeyArray = Nothing

			'===================written Item information to Label 1,2
			MyLabelHD1.ID = TobLabelHDR1
			MyLabelHD0.AddressHD1 = TobFs.Position
			TobWriter.Write(MyLabelHD1)

			MyLabelHD2.ID = TobLabelHDR2
			MyLabelHD0.AddressHD2 = TobFs.Position
			TobWriter.Write(MyLabelHD2)


			'    SaveLabel0 MyLabelHD0
			TobFs.Seek(0, SeekOrigin.Begin)     ' To start save label
			TobWriter.Write(MyLabelHD0)

			m_FileSize = TobFs.Length

			' Close File
			TobFs.Close()
		End If
	End Sub

	Public Sub gRelease()
		If m_Status = TobError.normal Then TobFs.Close()     '  Close File
		If m_Status = TobError.normal Then m_Status = TobError.FileNotOpened
	End Sub

	Public Sub gKill()
		TobFs.Close()
		Kill(FileName)
		MyIndex = Nothing
		LastIndex = 0
	End Sub

	Public Sub gCopy(ByVal fname As String, ByVal remv As Short)
		If remv = 1 Then
			Kill(fname)
		End If
		TobFs.Flush()
		FileCopy(FileName, fname)
	End Sub

	Public Sub gAdd(ByRef MyEntry As TerminologyItem_A)
		ReDim Preserve MyIndex(LastIndex + 1)
		MyIndex(LastIndex) = TobFs.Seek(0, SeekOrigin.End)
		TobWriter.Write(MyEntry)

		sSaveKey(MyEntry.Eword, LastIndex)
		sSaveAlphabetIndex(MyEntry.Eword, LastIndex)

		If MyEntry.Flection1 <> "" Then sSaveKey(MyEntry.Flection1, LastIndex)
		If MyEntry.Flection4 <> "" Then sSaveKey(MyEntry.Flection4, LastIndex)
		If MyEntry.Flection3 <> "" Then sSaveKey(MyEntry.Flection3, LastIndex)
		If MyEntry.Flection2 <> "" Then sSaveKey(MyEntry.Flection2, LastIndex)

		If MyLabelHD0.Abbreveation = "1" And MyEntry.Abbreviation <> "" Then
			sSaveKey(MyEntry.Abbreviation, LastIndex)
			sSaveKey(MyEntry.Abbreviation & "s", LastIndex)
			sSaveAlphabetIndex(MyEntry.Abbreviation, LastIndex)
			sCountByAlphabet(MyEntry.Abbreviation)
		End If
		sCountByAlphabet(MyEntry.Eword)

		m_Items += 1
		LastIndex += 1
	End Sub

	Public Function gItem(ByVal key As Integer) As TerminologyItem_A
		If key > LastIndex Then
			Return Nothing
		End If
		TobFs.Seek(Math.Abs(MyIndex(key)), SeekOrigin.Begin)
		Return TobReader.ReadTerm
	End Function

	Public Function gReffByIndex(ByVal idx As Integer) As TerminologyItem_A
		If idx < 0 OrElse idx >= IndexPointer.Length Then Return Nothing
		Return gItem(IndexPointer(idx))
	End Function

	''' <summary>
	''' Search word.
	''' </summary>
	''' <param name="wd">
	''' Word for search
	''' </param>
	''' <param name="src">
	''' Source object set search Word
	''' </param>
	''' <param name="cr">
	''' Flag for three binary conditions
	''' 0 : The search word is exactly matched with a word or a part at the head of a word
	''' 1 : The search word is exactly matched with a word
	''' 2 : The search word is exactly matched with a part at the head of a word
	''' </param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function gSeek(ByVal wd As String, ByVal src As Source, ByVal cr As Short) As Integer
		Dim sword As String
		Dim nletter As Integer
		Dim mtj As Integer
		Dim prevstr As String
		Dim idx1 As Integer
		Dim idx2 As Integer
		Dim idx3, idx4, idx5 As Integer
		Dim kw As String
		Dim kw2 As String
		Dim keyword As String = ""
		Dim EnT As TerminologyItem_A
		Dim leng2 As Integer
		Dim termChar As Integer
		Dim flg1 As Boolean = False
		Dim abbrFlg As Boolean
		Dim bStartPos = src.StartPos


		SaveHit = Nothing
		sv_Count = 0
		sword = cCutOut(wd, "-")
		sword = cCutOut(sword, """")
		If sword = "" Then Return 0

		idx3 = -1
		idx4 = -1
		idx3 = gSearchStart(sword, 0)

		' The search word is preceded by a symbol. for example : "dog's", "dog'", "dog/", "dog."
		If src.Terminator = "'s" Or src.Terminator = "'" _
			Or src.Terminator = "/" Or src.Terminator = "." Then
			sword = sword & src.Terminator
			idx4 = gSearchStart(sword, 0)
		End If

		' If a word is not registered to a dictionary
		If idx3 < 0 AndAlso idx4 < 0 Then
			Return 0
		End If

		If idx3 >= 0 Then
			idx2 = idx3
		ElseIf idx4 >= 0 Then
			idx2 = idx4
		End If

		For idx1 = idx2 To LastKeyTable
			prevstr = KeyTable(idx1)
			nletter = prevstr.Length
			keyword = src.gGetString(src.StartPos, nletter, cr, termChar, "-")
			kw = LCase$(keyword)
			mtj = StrComp(kw, prevstr, vbTextCompare)
			If mtj = -1 Then
				If idx3 < 0 AndAlso idx4 < 0 Then
					Exit For
				Else
					If idx3 <> -1 Then
						idx3 = -1
					End If
					If idx4 >= 0 Then
						idx1 = idx4 - 1
						idx4 = -1
					End If
				End If
			ElseIf mtj = 0 And termChar <> 0 Then            ' 2000.9.29 
				EnT = gItem(IndexPointer(idx1))
				sword = cCutOut(EnT.Eword, "-")
				sword = cCutOut(sword, """")

				If MyLabelHD0.Abbreveation = "1" Then
					abbrFlg = False
					If StrComp(prevstr, EnT.Abbreviation, vbTextCompare) = 0 Then
						mtj = StrComp(keyword, EnT.Abbreviation, vbBinaryCompare)
						' It is determined to be a case sensitive abbreviation
						If mtj = 0 Then
							abbrFlg = True
						End If
					ElseIf StrComp(prevstr, EnT.Abbreviation & "s", vbTextCompare) = 0 Then
						mtj = StrComp(keyword, EnT.Abbreviation & "s", vbBinaryCompare)
						' It is determined to be a case sensitive abbreviation
						If mtj = 0 Then
							abbrFlg = True
						End If
					ElseIf EnT.Letter = "1" Then
						' If abbreviation itself is a case sensitive term
						mtj = StrComp(keyword, sword, vbBinaryCompare)
					End If
				ElseIf EnT.Letter = "1" Then
					mtj = StrComp(keyword, sword, vbBinaryCompare)
				End If

				If mtj = 0 Then
					leng2 = EnT.Eword.Split(" "c).Length
					If leng2 = 1 Then
						' kw: lower sword: original case
						If StrComp(kw, EnT.Eword, vbTextCompare) <> 0 Then
							If Not abbrFlg Then
								kw2 = EnT.Eword
								flg1 = True
							End If
						End If
					End If
					sSaveEntryInfomation(EnT, (IndexPointer(idx1)), bStartPos, nletter, abbrFlg)
					idx5 = nletter
				End If
			End If
		Next idx1

		If flg1 Then
			abbrFlg = False
			kw2 = cCutOut(kw2, "-")
			kw2 = cCutOut(kw2, """")
			leng2 = kw2.Length
			For idx2 = gSearchStart(kw2, 0) To LastKeyTable
				prevstr = KeyTable(idx2)
				If prevstr <> kw2 Then
					Exit For
				End If
				EnT = gItem((IndexPointer(idx2)))
				sSaveEntryInfomation(EnT, (IndexPointer(idx2)), bStartPos, idx5, abbrFlg)
			Next idx2
		End If

		sSortHitEntries()

		Current = 0
		Return sv_Count
	End Function

	'    Sub gSeekTransparent
	'              in > src : source structure
	'              in > idx : most right index of terminator table for deciding succesive words
	'                           as a compound word.
	Public Function gSeekTransparent _
		(ByVal src As Source, ByVal wdtbl() As WordTableEntry, ByVal idx As Integer, ByVal Tb As Integer) As Integer

		Dim i, TempIdxAry As Integer
		Dim mx As Integer
		Dim keyIdx As Integer
		Dim lx2 As Integer
		Dim nMatchedWord, nMatchedChar As Integer
		Dim Prc As Integer
		Dim bpos As Integer
		Dim keywd As String
		Dim prevstr As String
		Dim wtb() As WordTableEntry
		Dim wktbl() As WordTableEntry
		Dim taprev As TerminologyItem_A
		Dim examtable() As String       ' 属詞の検索用テーブル
		Dim bAbbrFlg As Boolean
		Dim bStartPos = src.StartPos

		SaveHit = Nothing
		sv_Count = 0
		'接尾語類の処理のため、検索語用に接尾語を付加したテーブルを作る
		examtable = wdtbl(idx).Flection
		If wdtbl(idx).TermChr IsNot Nothing Then
			ReDim Preserve examtable(examtable.Length)  ' 初期の接尾語類は除いておく
			examtable(examtable.Length - 1) = wdtbl(idx).OriginalString
		End If

		For TempIdxAry = 0 To examtable.Length - 1
			If examtable(TempIdxAry) = "" Then
				Continue For
			End If
			keyIdx = gSearchStart(examtable(TempIdxAry), 0)
			If keyIdx < 0 Then
				Continue For
			End If

			For i = keyIdx To LastKeyTable
				prevstr = KeyTable(i)
				wtb = sTrsMakeWordTable(prevstr)
				If StrComp(wtb(0).Flection(0), examtable(TempIdxAry), vbTextCompare) > 0 Then
					' もう一致する KeyTable は存在しないから
					Exit For
				End If

				' Compare entry and inputted sentence in number of words.
				mx = sTrsCompareWords(wtb, wdtbl, idx)
				If mx = 0 Then
					' 一致しない場合
					Continue For
				End If
				' 見出し語群を含む最後の語の末尾から開始語の先頭までの文字列長を求める
				nMatchedChar = wdtbl(idx + mx - 1).WordPos + wdtbl(idx + mx - 1).WordLen - wdtbl(idx).WordPos
				' これまでに比較した Key-list 内語句の最大値と同じ、もしくはそれより大きい場合
				If mx >= lx2 Then
					' 見出し語で該当するエントリを求める
					taprev = gItem(IndexPointer(i))
					wktbl = sTrsMakeWordTable(taprev.Eword)
					nMatchedWord = mx
					' 見出し語が一致する語数の場合
					keywd = src.gGetString(wdtbl(idx).WordPos, nMatchedChar, Prc, bpos, "")
					bAbbrFlg = False
					If StrComp(prevstr, taprev.Abbreviation, vbTextCompare) = 0 OrElse StrComp(prevstr, taprev.Abbreviation & "s", vbTextCompare) = 0 Then
						' もし Key 見出し語が見出し語の略語だったら
						keywd = src.gGetString(wdtbl(idx).WordPos, prevstr.Length, Prc, bpos, "")
						If StrComp(keywd, taprev.Abbreviation, vbBinaryCompare) = 0 OrElse StrComp(keywd, taprev.Abbreviation & "s", vbBinaryCompare) = 0 Then
							bAbbrFlg = True
						Else
							mx = 0
							' 大文字小文字が一致する語がみつかった時以外は、Mx = 0 として処理継続する
						End If
					ElseIf taprev.Letter = "1" Then
						' If abbreviation itself is a case sensitive term
						nMatchedWord = sTrsCompareWordsBinary(wktbl, wdtbl, idx)
					End If
					' get example words and its length
					' 一致するエントリがみつかる毎にレジスターする
					If mx = nMatchedWord Then
						If mx > lx2 Then
							SaveHit = Nothing
							sv_Count = 0
						End If
						lx2 = mx
						sSaveEntryInfomation(taprev, (IndexPointer(i)), bStartPos, nMatchedChar, bAbbrFlg)
					End If
				End If
			Next i
		Next
		Return Nothing
	End Function

	Public Sub gSeekSampleNormal(ByVal seekkey() As String)
		Dim kixwork() As Integer = {-1, -1, -1, -1, -1}
		Dim iMatch As Integer
		Dim kwd2 As String
		SampleIdxTable = Nothing
		IdxSeeked = Nothing
		IdxCount = 0
		IdxPtr = 0
		For i As Integer = 0 To seekkey.Length - 1
			If seekkey(i) = "" Then Continue For
			kwd2 = cCutOut(seekkey(i), "-")
			kwd2 = cCutOut(kwd2, """")
			iMatch = gSearchStart(kwd2, 0)
			If iMatch < 0 Then Continue For
			For j As Integer = iMatch To LastKeyTable
				Dim tbl As String() = KeyTable(j).Split
				If LCase(kwd2) <> tbl(0) Then
					Exit For
				End If
				If tbl.Length > 1 Then
					ReDim Preserve IdxSeeked(IdxCount)
					IdxSeeked(IdxCount) = j
					IdxCount += 1
				End If
			Next j
		Next i

		If Not IsNothing(IdxSeeked) AndAlso IdxSeeked.Length > 0 Then
			For i = 0 To IdxSeeked.Length - 1
				ReDim Preserve SampleIdxTable(i)  ' Idx Table could be over duplicated by doing this
				SampleIdxTable(i) = IndexPointer(IdxSeeked(i))
			Next
			Array.Sort(SampleIdxTable)
		End If

	End Sub
	Public Sub gSeekSampleExtended(ByVal seekkey() As String)
		SampleIdxTable = Nothing
		IdxSeeked = Nothing
		IdxCount = 0
		IdxPtr = 0
		Dim cnt As Integer
		For i As Integer = 0 To LastKeyTable
			Dim tbl As String() = KeyTable(i).Split
			If tbl.Length > 1 AndAlso sTableMatch(seekkey, tbl) Then
				ReDim Preserve IdxSeeked(IdxCount)
				IdxSeeked(IdxCount) = i
				IdxCount += 1
			End If
		Next

		If Not IsNothing(IdxSeeked) AndAlso IdxSeeked.Length > 0 Then
			For cnt = 0 To IdxSeeked.Length - 1
				ReDim Preserve SampleIdxTable(cnt)  ' Idx Table could be over duplicated by doing this
				SampleIdxTable(cnt) = IndexPointer(IdxSeeked(cnt))
			Next
			Array.Sort(SampleIdxTable)
		End If
	End Sub

	Public Function gGetNextSample() As TerminologyItem_A
		Dim sample As TerminologyItem_A = Nothing
		While Not IsNothing(SampleIdxTable) AndAlso IdxPtr < SampleIdxTable.Length
			If IdxPtr > 0 AndAlso SampleIdxTable(IdxPtr) = SampleIdxTable(IdxPtr - 1) Then
				IdxPtr += 1
			Else
				sample = gItem(SampleIdxTable(IdxPtr))
				IdxPtr += 1
				Exit While
			End If
		End While
		Return sample
	End Function


	''' <summary>
	''' Extract flection words from thesaurus
	''' </summary>
	''' <param name="wd">
	'''   Seeked word
	''' </param>
	''' <returns>
	''' Array of flection word
	''' </returns>
	Public Function gGetFlection(ByVal wd As String) As String()
		Dim flectionTbl() As String = Nothing
		Dim workEntry As TerminologyItem_A
		Dim i As Integer

		cSaveWord(wd, flectionTbl)
		Dim keyIdx = gSearchStart(wd, 0)
		If keyIdx >= 0 Then
			For i = keyIdx To LastKeyTable
				workEntry = gItem(IndexPointer(i))
				If (Not IsNothing(flectionTbl) AndAlso sCheckEntry(workEntry, flectionTbl)) OrElse workEntry.Eword.Split.Length > 1 Then
					Exit For
				Else
					cSaveWord(workEntry.Eword, flectionTbl)
					cSaveWord(workEntry.Flection1, flectionTbl)
					cSaveWord(workEntry.Flection2, flectionTbl)
					cSaveWord(workEntry.Flection3, flectionTbl)
					cSaveWord(workEntry.Flection4, flectionTbl)
					If workEntry.Abbreviation <> "" Then
						cSaveWord(workEntry.Abbreviation, flectionTbl)
					End If
				End If
			Next
		End If
		Return flectionTbl
	End Function

	''' <summary>
	''' Search index number of word using Binary search
	''' </summary>
	''' <param name="wd">Searched word</param>
	''' <param name="req">
	''' 0:return the nearest value of the searched word
	''' 1:return the total number of entries beyond the searched word
	''' </param>
	''' <returns>
	''' return 1 > = Sort flag value?Plus,minus value?
	''' return 2 > = The total number of entries beyond the searched word
	''' </returns>
	''' <remarks></remarks>
	Public Function gSearchStart(ByVal wd As String, ByVal req As Integer) As Integer
		Dim Fend, mid, wordlen As Integer
		Dim word1, word2 As String
		Dim inrange As Boolean = False
		Dim rng As Range = gGetRangeAlphabet(wd)

		Fend = rng.Bottom

		'    Get key range with indexed alphabet table
		If rng.Top = -1 Then
			Return -1
		End If
		word1 = LCase(wd)
		wordlen = word1.Length

		'    Binary Search
		Do While rng.Top <= rng.Bottom
			mid = Int((rng.Top + rng.Bottom) / 2)
			word2 = cTopWord(KeyTable(mid))
			If StrComp(word1, word2, vbTextCompare) = -1 Then
				rng.Bottom = mid - 1
			ElseIf StrComp(word1, word2, vbTextCompare) = 1 Then
				rng.Top = mid + 1
				'               If Mid > Top, Search should terminate.
				If rng.Top >= Fend Then Exit Do
			Else
				While mid > 0
					If word1 <> Left(KeyTable(mid - 1), wordlen) Then
						Exit While
					End If
					mid -= 1
				End While
				inrange = True
				Exit Do
			End If
		Loop

		If req = 0 Then
			If inrange Then
				Return mid
			Else
				Return mid * -1
			End If
		Else
			If inrange Then
				Return IndexPointer(mid)
			Else
				Return IndexPointer(rng.Top)
			End If
		End If
	End Function

	'    Find key position
	Public Function gFindTop(ByVal txt As String) As Integer
		Dim alpano As Integer
		Dim stpos As Integer
		Dim pos As Integer
		Dim entryEword As String
		alpano = Asc(LCase(Left(LCase(txt), 1))) - 96
		If alpano < 0 Then alpano = 0
		stpos = Me.tobListStart(alpano * 2)
		If stpos = -1 Then stpos = 0
		For pos = stpos To nEntry - 1
			entryEword = sReadEword(pos)
			If StrComp(txt, entryEword, vbTextCompare) <= 0 Then Exit For
		Next pos
		Return pos
	End Function

	Public Function gGetKeyRange(ByVal txt As String) As Range
		Dim mid, length As Integer
		Dim rng As Range
		length = txt.Length
		mid = gSearchStart(txt, 0)
		If mid < 0 Then mid = mid * -1
		rng.Top = mid
		rng.Bottom = mid
		For idx As Integer = mid To KeyTable.Length - 1
			If Left(KeyTable(idx), length) <> txt Then Exit For
			rng.Bottom += 1
		Next idx
		Return rng
	End Function

	'     Key position increments for Phrase-Referencing Method.
	Public Function gAdvanceWithinRange _
			(ByVal pos As Integer, ByVal rlow As String, ByVal rhigh As String) As Integer
		Dim cont As String
		For idx As Integer = pos To KeyTable.Length - 1
			cont = KeyTable(idx)
			If StrComp(cont, rlow, vbTextCompare) >= 0 Then
				If StrComp(cont, rhigh, vbTextCompare) <= 0 Then
					Return idx
				Else
					Return -1
				End If
			End If

		Next
		Return -1
	End Function

	'  gListPosition returns distance between start position in which letter of the
	' procedure argument is touched , and end position in which the letter is left
	' off.  This means that gListPosition can be applied for picking up the words
	' which have same head-letters and giving the distance in Eword-sorted list.
	'  Wd ............... argument word. We almost use the word to check its first letter.
	'  St,Ed............. Range of the searching in Eword-sorted which is prepared as index for discovery.
	Public Function gListPosition(ByVal wd As String, ByVal st As Integer, ByVal ed As Integer) As Integer
		Dim mid, wordlen As Integer
		Dim word1, word2 As String

		word1 = cCutOut(LCase(wd), "-")            ' Currently we ignore dash-letter in the key word.
		wordlen = word1.Length
		Dim inrange As Boolean = False
		Dim lo As Integer = st
		Dim hi As Integer = ed

		'    Binary Search to find the Low limited position.
		Do While lo <= hi
			mid = CInt((lo + hi) / 2)
			word2 = Left(cCutOut(LCase(sReadEword(mid)), "-"), wordlen)
			If StrComp(word1, word2, vbTextCompare) = -1 Then
				hi = mid - 1
			ElseIf StrComp(word1, word2, vbTextCompare) = 1 Then
				lo = mid + 1
			Else
				While mid > 0
					If word1 <> Left(cCutOut(LCase(sReadEword(mid - 1)), "-"), wordlen) Then
						Exit While
					End If
					mid -= 1
				End While
				inrange = True
				Exit Do
			End If
		Loop
		If inrange Then
			Return mid - st
		Else
			Return -1
		End If

	End Function

	'  A series mark of method MoveFirst, MoveLast... home and end procedure of binary search.
	'  Each method has opration code for division at 1 parameter. First parameter decides whether
	' the search is done forward or backward from the current position, and second one shows
	' the start(1) or end(0) position of this extraction.
	'               Ofc
	'    Flg to EX
	'     0 : Next
	'     1 : Previous
	'     2 : First
	'     3 : Last
	' EntryEnd.
	' Current.
	'  Must record any informations before change position of the word.
	'    m_LastEntry ...... last index number.
	'  Dont forget to iniliaze For new Key_Word
	Public Sub gMoveFirst(ByVal flg As Integer)
		EntryEnd = sSetProperty(flg, 0)
	End Sub

	Public Sub gMoveLast(ByVal flg As Integer)
		EntryEnd = sSetProperty(flg, 1)
	End Sub

	Public Sub gMoveNext(ByVal flg As Integer)
		EntryEnd = sSetProperty(flg, 2)
	End Sub

	Public Sub gMovePrevious(ByVal flg As Integer)
		EntryEnd = sSetProperty(flg, 3)
	End Sub

	'  Mark functions at subject of Search
	Public Sub gRemove(ByVal key As Integer)
		MyIndex(key) = MyIndex(key) * -1
	End Sub


	Private Function sGenLabelHD0() As TOB_HD0
		Dim dt As String

		dt = Year(Today) & "/" & Month(Today) & "/" & Day(Today)
		With MyLabelHD0
			.ID = TobLabelHDR0
			.DateWritten = dt
			' Corresponding to cGLSMK Property,set "True" for password value.
			.GLSMK = sGenPassword(1, m_Products, dt)
			.PermitExtract = sGenPassword(2, m_PermitExtract, dt)
			.PermitList = sGenPassword(3, m_PermitList, dt)
			If m_Abbreviation Then
				.Abbreveation = "1"
			Else
				.Abbreveation = "0"
			End If
			'
			.NumberOfEntries = m_Items
			.FirstItem = MyFirstItem
			.AddressHD1 = MyAddressHD1
			.AddressHD2 = MyAddressHD2
		End With
		Return MyLabelHD0
	End Function
	' -- Return EOF status as integer value
	Private Function sSetProperty(ByVal flg As Integer, ByVal req As Integer) As Integer
		Static Ofc As Integer      ' Offset of calculating current position from top or bottom index.

		If sv_Count = 0 Then
			m_Position = 0          ' Word Position in Sentence
			m_Length = 0            ' Word length in Sentence
			m_Eword = ""            ' Eword in entry
			m_Jword = ""
			SaveEntry = Nothing
			Return -1
		End If

		If flg = 0 Then            ' flg desides the characteristic of current positon, it obeys a calculation from start.
			Select Case req
				Case 0
					Current = 0
				Case 1
					Current = sv_Count - 1
				Case 2
					If Current = sv_Count - 1 Then Return -1
					Current += 1
				Case 3
					If Current = 0 Then Return -1
					Current -= 1
			End Select
		Else
			Select Case req
				Case 0
					Current = sGetFirstPosition()
					Ofc = Current
				Case 1
					Current = sv_Count - 1
				Case 2
					If Current = sv_Count - 1 Then Return -1
					Current += 1
				Case 3
					If Current = Ofc Then Return -1
					Current -= 1
			End Select
		End If

		m_Position = SaveHit(Current).SourcePosition
		m_Length = SaveHit(Current).nChar
		m_Eword = SaveHit(Current).Eword
		m_HitAbbreviation = SaveHit(Current).Abbreviation
		m_Jword = SaveHit(Current).Jword
		SaveEntry = SaveHit(Current).Entry
		m_Index = SaveHit(Current).Index
		Return 1
	End Function

	Private Sub sSaveKey(ByVal key As String, ByVal ptr As Integer)
		Dim ls As String = LCase(cCutOut(cCutOut(key, "-"), """"))
		Dim le As ListEntry = New ListEntry(ls, ptr)
		KeyArray(LastKeyTable) = le
		LastKeyTable += 1
	End Sub

	Private Sub sSaveEntryInfomation _
	  (ByVal ent As TerminologyItem_A, ByVal idx As Integer, ByVal pos As Integer, ByVal leng As Integer, ByVal abb As Boolean)
		Dim hent As New HitEntry
		Dim enwords As String()

		If abb Then
			enwords = ent.Abbreviation.Split(" "c)
		Else
			enwords = ent.Eword.Split(" "c)
		End If

		hent.Index = idx
		hent.Eword = ent.Eword
		hent.Abbreviation = abb
		hent.Jword = ent.Jword
		hent.SourcePosition = pos
		hent.nChar = leng
		hent.nWord = enwords.Length
		hent.Entry = ent
		ReDim Preserve SaveHit(sv_Count)
		SaveHit(sv_Count) = hent
		sv_Count += 1
		m_LastEntry = idx
	End Sub
	' Sort Hit enties accoring to original string of hit words
	Private Sub sSortHitEntries()

		Dim sv_Ewords() As String = Nothing  ' now temporary use for the sake of Trs Application.

		If IsNothing(SaveHit) OrElse SaveHit.Length < 2 Then Exit Sub

		For i = 0 To SaveHit.Length - 1
			ReDim Preserve sv_Ewords(i)
			sv_Ewords(i) = SaveHit(i).Eword
		Next

		Array.Sort(sv_Ewords, SaveHit)

	End Sub


	Private Function sGetFirstPosition() As Integer

		'  本来なら、これより前にcSearchStartで登録語順位に整理されてSaveHitに入っていたデータを
		' EWord順に並び変えてSaveHitのEntryをなめてTransParentの最後尾を見つけることろから始まるが、
		' 現在はTrsFormでのロングマッチ表示とのバランスを採る目的に合わせて、Transparencyのある場合
		' のエントリ選択にのみ使われている。これは最優先に、TransParent辞書の一致語になるEntryを
		' 表示させる目的である。TransParent語が検索語の末尾ではなく１語でも中間にはいるよう場合は、
		' このルーチンは当てはまらない。
		' Return the last Index in Tblp which is the same structure to Entry
		'  by using limited qunatity of a capter
		Dim top As Integer = SaveHit.Length - 1  ' Top word number of hit collection located in the end of the tabel.
		' nWords : nubmer of words inluded in hit word itself.
		Dim topnWord As Integer = SaveHit(top).nWord
		Dim idx As Integer
		If topnWord = 1 Then Return 0
		If Me.Transparent Then
			For idx = top - 1 To 0 Step -1
				If Not SaveHit(idx).nWord = topnWord Then
					Exit For
				End If
			Next
			Return idx + 1
		End If

		Return top
	End Function

	Private Function sCheckEntry(ByVal ent As TerminologyItem_A, ByVal tbl() As String) As Boolean
		Dim ept, idx, nete As Integer
		Dim enptr(5) As String

		enptr(0) = ent.Eword
		enptr(1) = ent.Flection1
		enptr(2) = ent.Flection2
		enptr(3) = ent.Flection3
		enptr(4) = ent.Flection4

		nete = tbl.Length
		For ept = 0 To 4
			For idx = 0 To nete - 1
				If StrComp(enptr(ept), tbl(idx), vbTextCompare) = 0 Then Return False
			Next idx
		Next ept
		Return True
	End Function

	Private Sub sGenAlphabetIndex()
		Dim idx, asco As Integer

		For idx = 0 To LastKeyTable - 1
			asco = Asc(StrConv(KeyTable(idx), VbStrConv.ProperCase))
			If asco < 65 Then
				asco = 1
			ElseIf asco > 90 Then
				asco = 55
			Else
				asco = (asco - 64) * 2 + 1
			End If
			If AlphabetIndex(asco) = -1 Then AlphabetIndex(asco) = idx
		Next idx
	End Sub

	Private Sub sSaveAlphabetIndex(ByVal key As String, ByVal adrs As Integer)
		Dim ht As Integer

		ht = Asc(StrConv(key, VbStrConv.ProperCase))
		If ht < 65 Then
			ht = 0
		ElseIf ht > 90 Then
			ht = 54
		Else
			ht = (ht - 64) * 2
		End If
		If Me.AlphabetIndex(ht) = -1 Then AlphabetIndex(ht) = adrs
	End Sub
	Public Function gGetRangeAlphabet(ByVal wd As String) As Range
		Dim rng As Range
		Dim wt As Short = Asc(StrConv(wd, VbStrConv.ProperCase)) - 64
		If wt < 1 Then
			rng.Top = AlphabetIndex(1)
			rng.Bottom = sNextPlus(3)              ' goto next index
			If rng.Bottom = -1 Then rng.Bottom = LastKeyTable + 1
		ElseIf wt > 26 Then
			rng.Top = AlphabetIndex(55)
			rng.Bottom = LastKeyTable + 1
		Else
			rng.Top = AlphabetIndex(wt * 2 + 1)
			rng.Bottom = sNextPlus(wt * 2 + 3)
			If rng.Bottom = -1 Then rng.Bottom = LastKeyTable + 1
		End If
		Return rng
	End Function
	Private Function sTableMatch(ByVal t1() As String, ByVal t2() As String) As Boolean
		For i As Integer = 0 To t1.Length - 1
			Dim word1 As String = cCutOut(t1(i), "-")
			word1 = cCutOut(word1, """")
			For j As Integer = 0 To t2.Length - 1
				Dim word2 As String = cCutOut(t2(j), "-")
				word2 = cCutOut(word2, """")
				If StrComp(word1, word2, vbTextCompare) = 0 Then
					Return True
				End If
			Next
		Next
		Return False
	End Function

	Private Function sNextPlus(ByRef idx As Integer) As Integer
		Dim ptr As Integer
		While (idx < 56)
			ptr = AlphabetIndex(idx)
			If ptr <> -1 Then
				Exit While
			End If
			idx += 2
		End While
		Return ptr

	End Function

	Private Sub sCountByAlphabet(ByVal s As String)
		Dim k As Integer
		k = Asc(StrConv(s, VbStrConv.ProperCase))
		If k < 65 Then
			k = 0
		ElseIf k > 90 Then
			k = 27
		Else
			k = k - Asc("A") + 1
		End If
		Me.AlphabetTotal(k) += 1
	End Sub

	' Return Eword of MyIndex(idx)
	Private Function sReadEword(ByVal idx As Integer) As String
		Dim ept As TerminologyItem_A

		If idx > LastIndex Then
			Return ""
		End If
		TobFs.Seek(Math.Abs(MyIndex(idx)), SeekOrigin.Begin)
		ept = TobReader.ReadTerm
		Return ept.Eword
	End Function

	' Generate password corresponding to date
	Private Function sGenPassword(ByVal tp As Integer, ByVal pm As Boolean, ByVal dt As String) As Short
		Dim strd As Short
		Dim stad As Integer

		If pm Then ' Permition(GSLMK in label0)
			stad = 1502
		Else
			stad = 4002
		End If
		Dim Dstr() As String
		Dstr = Split(dt, "/")
		Dim year As Short
		Dim month As Short
		Dim dayy As Short
		year = Dstr(0)
		month = Dstr(1)
		dayy = Dstr(2)

		Select Case tp
			Case 1
				strd = stad + (month + dayy) * -23
			Case 2
				strd = stad + (month + dayy) * 6
			Case 3
				strd = stad + (month + dayy) * -18
		End Select

		sGenPassword = strd
	End Function

	'        Compare terminology dictionary entry with a part of inputted sentence
	'                                            in number of words.
	Private Function sTrsCompareWords(ByVal s() As WordTableEntry, ByVal tbl() As WordTableEntry, ByVal idx As Integer) As Integer
		Dim cnt As Integer
		Dim i As Integer

		If s.Length > (tbl.Length - idx) Then Return False
		For i = 0 To s.Length - 1
			If sTrsFlectionMatch(s(i).Flection, tbl(idx + cnt).Flection) = True Then
				cnt += 1
				If s(i).TermChr = tbl(idx + cnt - 1).TermChr Then
					Continue For
				End If
				If s(i).TermChr Is Nothing And s.Length = cnt Then
					Exit For
				End If
				cnt = 0
				Exit For
			Else
				cnt = 0
				Exit For
			End If
		Next i

		Return cnt
	End Function

	'        Compare terminology dictionary entry with a part of inputted sentence
	'                                            in number of words.
	Private Function sTrsCompareWordsBinary(ByVal s() As WordTableEntry, ByVal tbl() As WordTableEntry, ByVal idx As Integer) As Integer
		Dim cnt As Integer
		Dim i As Integer

		If s.Length > (tbl.Length - idx) Then Return False
		For i = 0 To s.Length - 1
			If StrComp(s(i).Flection(0), tbl(idx + cnt).Flection(0), vbBinaryCompare) = 0 Then
				cnt += 1
				If s(i).TermChr = tbl(idx + cnt - 1).TermChr Then
					Continue For
				End If
				If s(i).TermChr Is Nothing And s.Length = cnt Then
					Exit For
				End If
				cnt = 0
				Exit For
			Else
				cnt = 0
				Exit For
			End If
		Next i

		Return cnt
	End Function

	'        Compare terminology dictionary entry with a part of inputted sentence
	'                                            in number of words.
	Private Function sTrsFlectionMatch(ByVal s1() As String, ByVal s2() As String) As Boolean
		Dim i As Integer

		For i = 0 To s2.Length - 1
			If StrComp(s1(0), s2(i), vbTextCompare) = 0 Then Return True
		Next
		Return False
	End Function

	'        This routine makes table of words in the inputted string for translate.
	Private Function sTrsMakeWordTable(ByVal s As String) As WordTableEntry()
		Dim src As New Source
		Dim wd As String = ""
		Dim NWds As Integer
		Dim wtb() As WordTableEntry = Nothing

		src.gLoadBuffer(s, 0)
		While Not IsNothing(src.Terminator)
			wd = src.gGetNextWord

			If wd <> "" Then
				wd = cCutOut(wd, "-")
				wd = cCutOut(wd, """")
				ReDim Preserve wtb(NWds)
				wtb(NWds).OriginalString = wd
				ReDim Preserve wtb(NWds).Flection(0)
				wtb(NWds).Flection(0) = wd
				wtb(NWds).WordPos = src.StartPos
				wtb(NWds).WordLen = src.Nchar
				wtb(NWds).TermChr = src.Terminator
				NWds += 1
			End If
		End While
		Return wtb
	End Function

End Class
