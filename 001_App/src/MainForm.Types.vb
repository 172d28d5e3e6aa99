Imports System.IO
Imports System.Media
Imports Microsoft.Win32
Imports System.Net.Mail
Imports TXTextControl

Imports DirectShowLib
Imports DirectShowLib.SBE
Imports DSPlayer
Imports Chant
Imports Chant.Shared
Imports DSWaveFile
Imports Settings
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports TSLicensor

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Holds a horizontal and a vertical offset as plain integers; as a Structure it is copied on
	''' assignment, so changing a copy leaves the stored value unchanged.
	''' </summary>
	Private Structure ScrollOffset
		Public Horizontal As Integer
		Public Vertical As Integer
	End Structure

	''' <summary>
	''' Groups the settings of one MP3 encode: sample frequency, bit rate, and the channel mode and
	''' quality preset enums from DSMP3Encoder. A new instance starts with 0 in both integer fields.
	''' </summary>
	Public Structure Mp3property
		Public frequency As Integer
		Public bitRate As Integer
		Public channelMode As DSMP3Encoder.MP3_MODE

		Public preset As DSMP3Encoder.MP3_QUALITY_PRESET
	End Structure

	Private Delegate Sub ApplyVoiceSettingsDelegate()

	Public Delegate Sub PausedEvtEventHandler(paused As Boolean)

	Private Delegate Sub RefreshHandler()

	''' <summary>
	''' Members take values from 0 in declaration order, so Main is 0 and InsertPitch is 8.
	''' Inserting or reordering members shifts every later value for any code that stores them as
	''' integers.
	''' </summary>
	Public Enum ProcessInit
		Main
		Voice
		Pronunciation
		Test
		TestAudio
		TestErrorVoice
		ProofRead
		TestReminder
		InsertPitch
	End Enum

	''' <summary>
	''' Open is 0 and Cancel is 6; the brackets only let the names be used as identifiers and do not
	''' change the values.
	''' </summary>
	Public Enum QuickStart
		[Open]
		Voice
		Pronunciation
		Setting
		Tutorial
		Guid
		[Cancel]
	End Enum

	Private Delegate Sub CloseDocumentHandler(value As Boolean)

	''' <summary>
	''' Numbered 0 to 3 from Rename to Cancel, so a default ResultDialog variable is Rename, not
	''' Cancel.
	''' </summary>
	Public Enum ResultDialog
		Rename
		Overwrite
		OverwriteAll
		Cancel
	End Enum

	''' <summary>
	''' Raises when the program start speaking and also when start speaking stops.
	''' </summary>
	''' <param name="start"></param>
	Public Delegate Sub SpeakStartedEvtEventHandler(start As Boolean)

	Private Delegate Sub IndexPairHandler(i As Integer, j As Integer)

	Private Delegate Sub OpenFileDelegate(list As List(Of String))

	Private Delegate Sub NoArgHandler()

	''' <summary>
	''' Numbered 0 for Mike through 5 for Jan.
	''' </summary>
	Public Enum TrialVoice
		Mike
		Crystal
		Alain
		Reiner
		Rosa
		Jan
	End Enum

	Private Delegate Sub StepHandler()

	Private Delegate Function ConditionCheck() As Boolean

	''' <summary>
	''' In a new PageEntry, Index and Size are 0 and Name and Path are Nothing until set.
	''' </summary>
	Private Structure PageEntry
		Public Index As Integer
		Public Size As Integer
		Public Name As String
		Public Path As String
	End Structure

	Private Delegate Sub HasEventHandler(sender As Object, e As Chant.Shared.HasEventArgs)

	Private Delegate Sub CompleteHandler()

	Private Delegate Function ItemLookup() As ListItemEntry

	Private Delegate Sub IndexHandler(i As Integer)

	Private Delegate Sub FileAddHandler(content As FileAddContents)

	''' <summary>
	''' Despite its name, holds a full rectangle (left, top, width, height) plus a margin.
	''' </summary>
	Private Structure ColumnWidths
		Public Left As Integer
		Public Top As Integer
		Public Width As Integer
		Public Height As Integer
		Public Margin As Integer
	End Structure

	Private Delegate Sub PositionChangedHandler(positionOfCur As Object)

	Private Delegate Sub ResetUiState()

	Private Delegate Sub SetItemDataCallback(index As Integer, store As DataStore)

	''' <summary>
	''' Validator is a FileTypeMatcher delegate and stays Nothing until assigned, so invoking it on
	''' a default TrackInfo throws NullReferenceException.
	''' </summary>
	Private Structure TrackInfo
		Public Title As String
		Public Path As String
		Public Validator As FileTypeMatcher
	End Structure

	Private Delegate Sub CancelHandler()

	Private Delegate Sub RefreshSpeakDelegate()

	Private Delegate Sub LanguageChangedHandler(locale_name As Object)

	Private Delegate Sub ClickHandler(sender As Object, e As EventArgs)

	Private Delegate Sub FileHandler(filename As String)

	Private Delegate Sub OpenFileHandler(Filename As String)

	Private Delegate Function RegistrationCheck(path As String, isPassReg As Boolean) As Boolean

	''' <summary>
	''' Pairs a position with its ListViewItem; ItemLookup returns this pair by value.
	''' </summary>
	Private Structure ListItemEntry
		Public Index As Integer
		Public Item As ListViewItem
	End Structure

	Private Delegate Sub PathSelectHandler(path As String, isSelect As Boolean, isRe As Boolean)

	Private Delegate Sub UpdateHandler()

	Private Delegate Sub ContentSaveHandler(content As String, filename As String)

	Private Delegate Sub ExitHandler()

	Private Delegate Sub RetryCallback()

	''' <summary>
	''' Takes a file name and a format string and returns True when they match.
	''' </summary>
	Private Delegate Function FileTypeMatcher(filename As String, format As String) As Boolean

	Private Delegate Sub FinishHandler()

	Private Delegate Function ReadyCheck() As Boolean

	Private Delegate Sub AddListItem(list As ListViewItem, filename As String)

	Private Delegate Sub DialogInvokeDelegate(message As String)

End Class
