Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data
Imports System.IO
Imports System.Math
Imports System.Reflection
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32
Imports FENDEVEXExceptionHandler
Imports ESRI.ArcGIS.ADF.Local
Imports System.Globalization
Imports Microsoft.VisualBasic

Friend Module Common_Functions

	Const bIsBeta As Boolean = False     'Set for Beta versions: Set to False for released versions
	Const lBetaLevel As Short = 3        'Beta license level (Arcview)
	Const dBetaExpiration As Date = #6/15/2010#
	Const strMLCL164PrivateKey As String = "Q7v#kR2m!Lw9"
	Const strMLCL686PrivateKey As String = "z4N&pX8t@Hc3"
	Const strMLCL485PrivateKey As String = "J6s$eB1y%Fd5"
	Const strMLCL943DemoPrivateKey As String = "u2W*gT7q^Ma0"
	Dim m_dLicenseChecked As Date
	Dim m_lLicenseLevel As FENDEVEXLicense

	''' <summary>
	''' Returns the license tier and caches it for 60 seconds. PopupStatus True skips the cache and
	''' shows a message box on expiry, invalid data or error.
	''' </summary>
	Public Function LicenseLevel(ByRef PopupStatus As Boolean) As FENDEVEXLicense

		On Error GoTo ErrorHandler
		Dim sMsg As String  'Message for checking License
		Dim lLicense As Integer = 0 'CDstatus cast as integer
		Dim MyCD As New CDkey
		Dim MyCrypt As New CryptoX
		Dim sName As String   'Registry name 
		Dim dInstalledOn As Date   'Registry value
		Dim dExpires As Date
		Dim sSerialNumber As String
		Dim dTempDateValue As Date
		Dim sStringDate As String

		'---- Check if License has already been checked and is still valid
		If (PopupStatus = False) Then
			' Only used when no popup is wanted, so a user-requested check always reads the
			' registry and file again.
			If m_dLicenseChecked > (DateAdd(DateInterval.Second, -60, Now())) Then ' last checked less than 60 seconds ago, no need to check again
				Return m_lLicenseLevel
			End If
		End If

		'---- Check registry for Software key
		Dim kCurrentUser As RegistryKey
		Dim kSoftware As RegistryKey
		' Reads the LocalMachine hive, not CurrentUser.
		kCurrentUser = Microsoft.Win32.Registry.LocalMachine
		kSoftware = kCurrentUser.OpenSubKey(("Software\SelriNex\SelriNexLayoutManager"))
		If kSoftware Is Nothing Then
			GoTo same5
		End If
		'---- Organization Name
		sName = kSoftware.GetValue("Organization Name")
		If sName = "" Then
			GoTo same5
		End If
		'---- Serial Number
		sSerialNumber = kSoftware.GetValue("Serial Number")
		' Dashes are stripped so serials typed with or without separators compare the same. The
		' file path does the same.
		sSerialNumber = Replace(sSerialNumber, "-", "")
		If sSerialNumber = "" Then
			GoTo same5
		End If
		'---- Installation Date
		sStringDate = CStr(kSoftware.GetValue("Installation Date"))
		If sStringDate = "" Then
			GoTo same5
		End If
		' en-US culture reads "mm/dd/yyyy", so 03/15/2010 is March 15 whatever the machine locale
		' is.
		Dim enUSCulture As New CultureInfo("en-US")   ' Causes registry entry of "mm/dd/yyyy" to be read as a date
		dInstalledOn = Convert.ToDateTime(sStringDate, enUSCulture)
		'---- if not a date, try adjusting format (for foreign language settings that read the date as dd/mm/yyyy)
		If Not IsDate(dInstalledOn) Then
			' Swaps day and month, e.g. "25/12/2009" becomes "12-25-2009".
			sStringDate = Mid(sStringDate, 4, 2) & "-" & Left(sStringDate, 2) & "-" & Right(sStringDate, 4)
			Dim dTempDate As Date = Convert.ToDateTime(sStringDate, enUSCulture)
			If Not IsDate(dTempDate) Then GoTo same5
			dInstalledOn = dTempDate
		End If
		' DateValue drops the time, so an install on 3/1 expires on 3/31.
		dExpires = DateAdd(DateInterval.Day, 30, DateValue(CStr(dInstalledOn)))
		'---- Check for demo version first
		If (StrComp(sSerialNumber, "DEMO", vbTextCompare) = 0) Then
			' A DEMO serial carries no check digits itself; they are read from the "HJ" value
			' under this key.
			kSoftware = kCurrentUser.OpenSubKey(("Software\Classes\PYPRI\CLSID"))
			If kSoftware Is Nothing Then
				GoTo same5
			End If
			'---- Find Check Digits
			Dim sCDcheck As String
			sCDcheck = kSoftware.GetValue("HJ")
			sCDcheck = Replace(sCDcheck, "-", "")
			If sCDcheck = "" Then
				GoTo same5
			End If
			'---- Check to see if the software key is OK
			MyCD.Modulus = 943
			Select Case MyCD.Status(sName, sCDcheck, dExpires, strMLCL943DemoPrivateKey)
				Case CDkey.CDStatus.CDOkay
					lLicense = FENDEVEXLicense.FENDEVEXAdvanced
					GoTo Found
				Case CDkey.CDStatus.CDExpired
					lLicense = 0
					GoTo ExpiredKey
				Case Else
					lLicense = 0
					GoTo same5
			End Select
		End If

		'---- Else check for Viewer release
		MyCD.Modulus = 164
		Select Case MyCD.Status(sName, sSerialNumber, #3/4/2009 9:50:40 AM#, strMLCL164PrivateKey)
			Case CDkey.CDStatus.CDOkay
				lLicense = FENDEVEXLicense.FENDEVEXViewer
				GoTo Found
			Case CDkey.CDStatus.CDExpired
				lLicense = 0
				GoTo ExpiredKey
		End Select

		'---- Else check for ArcInfo release
		MyCD.Modulus = 686
		Select Case MyCD.Status(sName, sSerialNumber, #3/4/2009 9:50:40 AM#, strMLCL686PrivateKey)
			Case CDkey.CDStatus.CDOkay
				lLicense = FENDEVEXLicense.FENDEVEXPro
				GoTo Found
			Case CDkey.CDStatus.CDExpired
				lLicense = 0
				GoTo ExpiredKey
		End Select

		'---- Else check for Agent release
		MyCD.Modulus = 485
		Select Case MyCD.Status(sName, sSerialNumber, #3/4/2009 9:50:40 AM#, strMLCL485PrivateKey)
			Case CDkey.CDStatus.CDOkay
				lLicense = FENDEVEXLicense.FENDEVEXAdvanced
				GoTo Found
			Case CDkey.CDStatus.CDExpired
				lLicense = 0
				GoTo ExpiredKey
		End Select

		'---- Else set as viewer
		'---- Check for viewer license in the registry
		lLicense = FENDEVEXLicense.FENDEVEXViewer
		If (StrComp(sSerialNumber, "VIEWER", vbTextCompare) = 0) Then
			GoTo Found
		End If
		GoTo same5  'Invalid License Info - either Viewer only or difficult to get info


		'---- Found the software key license status, ArcInfo, Arcview or viewer depending how it was set ----
Found:
		sMsg = "Valid Registration"
		LicenseLevel = lLicense
		m_dLicenseChecked = Now()
		m_lLicenseLevel = lLicense
		Exit Function

ExpiredKey:             'Popup license message if Evaluation Period has expired
		If (PopupStatus = True) Then
			sMsg = "Evaluation period for the SelriNex Layout Manager extension has expired!  License level set to VIEWER."
			MsgBox(sMsg, MsgBoxStyle.Critical, "Evaluation Period Has Expired!")
		End If
		m_dLicenseChecked = Now()
		m_lLicenseLevel = lLicense
		LicenseLevel = lLicense
		Exit Function

' Fallback used when registry data is missing or unrecognised. License.ini must sit beside the
' executing assembly.
same5:			'Check the LicenseKey.ini file
		Dim sPath As String
		sPath = System.Reflection.Assembly.GetExecutingAssembly.Location
		sPath = RemoveFileName(sPath)
		sPath = sPath & "License.ini"

		If Dir(sPath) <> "" Then
			'Open the file to read only
			FileOpen(1, sPath, OpenMode.Input)

			'Read the data from the file
			Dim sFile As String
			sFile = InputString(1, LOF(1))

			'Close the file
			FileClose(1)

			'Parse the data from the file and look for the 4 lines of data
			Dim vData As Object
			Dim sTemp As String
			' Lines must end in CR LF; a file with bare LF splits into one element and fails the
			' length check.
			vData = Split(sFile, Chr(13) & Chr(10))
			' Needs at least four lines in the fixed order checked below. Extra lines are ignored.
			If UBound(vData) >= 3 Then

				If StrComp(vData(0), "APPLICATION=SelriNex Layout Manager", vbTextCompare) = 0 And
					StrComp(Left(vData(1), 18), "ORGANIZATION_NAME=", vbTextCompare) = 0 And
					StrComp(Left(vData(2), 14), "SERIAL_NUMBER=", vbTextCompare) = 0 And
		   StrComp(Left(vData(3), 18), "INSTALLATION_DATE=", vbTextCompare) = 0 Then

					sTemp = vData(1)
					' Takes everything after the first "=" and trims spaces.
					sName = Trim(Right(sTemp, Len(sTemp) - InStr(sTemp, "=")))

					sTemp = vData(2)
					sSerialNumber = Trim(Right(sTemp, Len(sTemp) - InStr(sTemp, "=")))
					sSerialNumber = Replace(sSerialNumber, "-", "")

					sTemp = vData(3)
					sStringDate = Trim(Right(sTemp, Len(sTemp) - InStr(sTemp, "=")))

					'---- Check the serail number
					If StrComp(sSerialNumber, "VIEWER", vbTextCompare) = 0 Then
						LicenseLevel = FENDEVEXLicense.FENDEVEXViewer
						Return LicenseLevel
					Else
						MyCD.Modulus = 164
						Select Case MyCD.Status(sName, sSerialNumber, #3/4/2009 9:50:40 AM#, strMLCL164PrivateKey)
							Case CDkey.CDStatus.CDOkay
								LicenseLevel = FENDEVEXLicense.FENDEVEXViewer
								Return LicenseLevel
						End Select
						MyCD.Modulus = 686
						Select Case MyCD.Status(sName, sSerialNumber, #3/4/2009 9:50:40 AM#, strMLCL686PrivateKey)
							Case CDkey.CDStatus.CDOkay
								LicenseLevel = FENDEVEXLicense.FENDEVEXPro
								Return LicenseLevel
						End Select
						MyCD.Modulus = 485
						Select Case MyCD.Status(sName, sSerialNumber, #3/4/2009 9:50:40 AM#, strMLCL485PrivateKey)
							Case CDkey.CDStatus.CDOkay
								LicenseLevel = FENDEVEXLicense.FENDEVEXAdvanced
								Return LicenseLevel
						End Select

						'---- Installation Date
						dInstalledOn = Convert.ToDateTime(sStringDate, enUSCulture)
						'---- if not a date, try adjusting format (for foreign language settings that read the date as dd/mm/yyyy)
						If Not IsDate(dInstalledOn) Then
							sStringDate = Mid(sStringDate, 4, 2) & "-" & Left(sStringDate, 2) & "-" & Right(sStringDate, 4)
							dTempDateValue = Convert.ToDateTime(sStringDate, enUSCulture)
							If IsDate(dTempDateValue) Then dInstalledOn = dTempDateValue
						End If
						'---- Check for demo version
						dExpires = DateAdd(DateInterval.Day, 30, DateValue(dInstalledOn))
						MyCD.Modulus = 943
						Select Case MyCD.Status(sName, sSerialNumber, dExpires, strMLCL943DemoPrivateKey)
							Case CDkey.CDStatus.CDOkay
								LicenseLevel = FENDEVEXLicense.FENDEVEXAdvanced
								Return LicenseLevel
							Case CDkey.CDStatus.CDExpired
								GoTo ExpiredKey
							Case Else
						End Select
					End If
				End If
			End If
		End If

		sMsg = "Invalid Registration Information for the SelriNex Layout Manager extension!  License level set to VIEWER."
		If PopupStatus = True Then MsgBox(sMsg, MsgBoxStyle.Critical, "Invalid License Information!")
		LicenseLevel = lLicense
		m_dLicenseChecked = Now()
		m_lLicenseLevel = lLicense
		Exit Function

ErrorHandler:
		' The level found so far is cached, so no recheck happens for 60 seconds.
		sMsg = "Error attempting to check Software Registration.  License level set to VIEWER. Description: " & Err.Description
		If PopupStatus = True Then MsgBox(sMsg, MsgBoxStyle.Critical, "License Manager Error!")
		LicenseLevel = lLicense
		m_dLicenseChecked = Now()
		m_lLicenseLevel = lLicense
		Exit Function
	End Function


	' Strips the last section of a path
	Private Function RemoveFileName(ByVal sPath As String) As String

		Dim vData() As String
		Dim i As Short
		Dim sTemp As String

		vData = Split(sPath, "\")
		sTemp = ""

		For i = 0 To UBound(vData) - 1
			If sTemp = "" Then
				sTemp = vData(i)
			Else
				sTemp = sTemp & "\" & vData(i)
			End If
		Next

		If Left(sPath, 2) = "\\" Then
			sTemp = "\\" & sTemp
		End If
		If Right(sTemp, 1) <> "\" Then
			sTemp = sTemp & "\"
		End If

		RemoveFileName = sTemp
	End Function


End Module
