' Reads hardware and operating-system facts from WMI, the registry and the VB runtime into
' serializable classes whose members follow WMI property names, and derives identifiers such as
' disk serials and machine GUIDs from them. The lookup methods get their instances through
' ParseWMIclass, then match or filter them locally, for example joining
' Win32_LogicalDiskToPartition to Win32_DiskDrive through a disk index parsed from association
' strings. Disk serials pass from Win32_DiskDrive's serial properties through
' ParseSerialFromPNPDeviceID and HexSerialToString, and USB disks get a size suffix. Nearly every
' class's ToString goes through ClassToString, which prints fields and properties by reflection.
' Most of the static helpers catch their own exceptions and return a fallback such as ben.an, the
' input, or Nothing.
Imports System.Text
Imports System.Management
Imports System.Text.RegularExpressions
Imports System.Globalization
Imports System.Reflection
Imports baa

Namespace MM

	''' <summary>
	''' WMI Wrapper Class
	''' </summary>
	<Serializable()>
	Partial Public Class WMI

		''' <summary>
		''' Returns list of property names of the passed class
		''' </summary>
		''' <param name="ComputerName"></param>
		''' <returns></returns>
		Private Shared Function GetWmiClassProperty(ComputerName As String, ClassType As String) As HashSet(Of String)
			' The set compares with OrdinalIgnoreCase, so a later Contains check matches "name"
			' against "Name". It is returned as built, and is empty when the class cannot be read.
			Dim res As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

			Try

				' Uses a Nothing context and a TimeSpan.MaxValue timeout, so there is no practical
				' time limit, and asks for amended qualifiers. The line after the constructor
				' turns that flag off again on the class's own options before Properties is read.
				Dim Options As New ObjectGetOptions(Nothing, System.TimeSpan.MaxValue, True)
				' Constructing ManagementClass does not contact the machine; the class is bound on
				' first access to Properties. A connection error or an unknown class name
				' therefore surfaces inside this Try and reaches the ManagementException handler.
				Dim manClass As New ManagementClass(ComputerName, ClassType, Options)
				manClass.Options.UseAmendedQualifiers = False
				Dim propColl As PropertyDataCollection = manClass.Properties

				For Each prop As PropertyData In propColl
					' Each name is added under its own Try so one failing entry does not stop the
					' rest; a repeated name makes HashSet.Add return False rather than throw.
					Try
						res.Add(prop.Name)
					Catch ex As Exception
					End Try
				Next

			Catch ex As ManagementException
			End Try

			' Only ManagementException is caught by the outer handler; any other exception type
			' raised while binding the class reaches the caller.
			Return res

		End Function

		''' <summary>
		''' Remove invalid properties from a multivalue property
		''' </summary>
		''' <param name="ComputerName">Machine name without backslash</param>
		Private Shared Function RemoveInvalidWMIvalues(ComputerName As String, Value As String, ClassName As String) As String

			' The guards run in a fixed order before any WMI work. Empty input gives ben.an, input
			' containing ben.sI or shorter than 3 characters collapses to ben.sI, and input
			' without ben.bB comes back unchanged. The class query below therefore runs only for
			' longer input that holds ben.bB.
			Try

				If String.IsNullOrEmpty(Value) Then Return ben.an()
				If Value.Contains(ben.sI) Then Return ben.sI
				If Value.Length < 3 Then Return ben.sI

				If Not Value.Contains(ben.bB) Then Return Value

				' WMI is queried only at this point, and each call makes a fresh ManagementClass
				' request; nothing is cached between calls.
				Dim hSet As HashSet(Of String) = WMI.GetWmiClassProperty(ComputerName, ClassName)
				' The value is split on commas, and kept entries are rejoined with ben.bB. Entries
				' must match a property name exactly apart from case, so an entry with surrounding
				' blanks is not found in the set and is dropped.
				Dim spt As String() = Value.Split(New Char() {","c})
				Dim sb As New StringBuilder()

				For Each s As String In spt
					' Example: with class properties {Name, Manufacturer} and entries Name, Foo,
					' MANUFACTURER, the loop keeps Name and MANUFACTURER in their original order
					' and spelling and drops Foo.
					If hSet.Contains(s) Then
						sb.Append(s).Append(ben.bB)
					End If
				Next

				' Every kept entry was followed by ben.bB, so trailing characters from ben.Vu are
				' trimmed off the end. If no entry matched, the builder is empty and an empty
				' string is returned, not Value.
				Return sb.ToString.TrimEnd(ben.Vu.ToCharArray)

			Catch ex As Exception
			End Try

			' Reached only when an exception escapes the steps above; the caller then gets the
			' input unfiltered.
			Return Value

		End Function

		''' <summary>
		''' Converts a Class to a String using Reflection.
		''' </summary>
		''' <typeparam name="T">Class Type</typeparam>
		''' <param name="obj">Class Instance</param>
		''' <returns></returns>
		Public Shared Function ClassToString(Of T)(obj As T) As String

			' A Nothing instance yields ben.an without any reflection.
			If obj Is Nothing Then Return ben.an
			Dim sb As New StringBuilder()

			Try
				' Static and non-public members are included. Auto-property backing fields (the
				' compiler's _Name fields) are therefore listed beside the properties themselves,
				' and shared members print the same value for every instance.
				Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.[Static] Or BindingFlags.[Public] Or BindingFlags.NonPublic
				flags = flags Or BindingFlags.GetField Or BindingFlags.GetProperty
				' Fields come first, then properties, each group in the order reflection returns
				' it. Merging them into one MemberInfo array lets a single loop handle both kinds.
				Dim allFields_Felder As MemberInfo() = obj.[GetType]().GetFields(flags).Cast(Of MemberInfo)().Concat(obj.[GetType]().GetProperties(flags)).ToArray()
				For Each Member_Mitglied As MemberInfo In allFields_Felder
					Try
						' Property getters are executed here, so computed properties such as the
						' disk serial and USB checks run their full logic every time ToString is
						' called.
						If Member_Mitglied.MemberType = MemberTypes.Property Then
							Dim n As PropertyInfo = TryCast(Member_Mitglied, PropertyInfo)
							' GetValue with a Nothing index array throws for a property that takes
							' parameters, such as Win32_PhysicalMedia.SerialNumberSanitized. The
							' inner Catch skips that member and the loop continues.
							sb.AppendFormat(ben.VV, n.Name, n.GetValue(obj, Nothing)).AppendLine()
						ElseIf Member_Mitglied.MemberType = MemberTypes.Field Then
							Dim n As FieldInfo = TryCast(Member_Mitglied, FieldInfo)
							' Each member becomes one line formatted by ben.VV, with the name as
							' argument 0 and the value as argument 1. Nothing prints as empty,
							' arrays print only as their type name, and object-typed values print
							' through their own ToString.
							sb.AppendFormat(ben.VV, n.Name, n.GetValue(obj)).AppendLine()
						End If
					Catch ex As Exception
					End Try
				Next
			Catch ex As Exception

			End Try

			' Members that threw are missing from the text; an outer failure returns the lines
			' built before it.
			Return sb.ToString()

		End Function

		''' <summary>
		''' Parse the Hex Serial from a Plug N Play Device ID
		''' </summary>
		''' <param name="PNPDeviceID"></param>
		''' <returns></returns>
		Public Shared Function ParseSerialFromPNPDeviceID(PNPDeviceID As String) As String
			' Delegates to the V1 parser and maps any exception to ben.an, so callers such as
			' Win32_DiskDrive's serial properties never see an exception from here.
			Try
				Return ParseSerialFromPNPDeviceIDV1(PNPDeviceID)
			Catch ex As Exception
			End Try
			Return ben.an
		End Function

		''' <summary>
		''' Parse the Hex Serial from a Plug N Play Device ID
		''' </summary>
		''' <param name="PNPDeviceID"></param>
		''' <returns></returns>
		Public Shared Function ParseSerialFromPNPDeviceIDV1(PNPDeviceID As String) As String
			Try

				' Split with CompareMethod.Text matches the ben.Bg delimiter regardless of case.
				' Only the text after the last delimiter is kept.
				Dim spt1 As String() = Split(PNPDeviceID, ben.Bg, , CompareMethod.Text)
				Dim Result As String = spt1(spt1.Length - 1)
				' That tail is split again on ben.ao, also case-insensitively.
				Dim spt2 As String() = Split(Result, ben.ao, , CompareMethod.Text)

				'--> Benefit of doubt: Start from Right
				For i As Integer = 0 To spt2.Length - 1
					' The index spt2.Length - 1 - i walks the pieces from last to first, and the
					' first piece longer than 4 characters wins. Example: pieces of lengths 3, 12
					' and 1 are checked as 1, then 12, so the 12-character piece is returned and
					' the 3-character one is never examined.
					Dim s As String = spt2(spt2.Length - 1 - i)
					If s.Length > 4 Then
						Return s
					End If
				Next

			Catch ex As Exception
			End Try

			' Reached when no piece is longer than 4 characters, which includes an empty or
			' Nothing input, or when splitting fails.
			Return ben.an
		End Function

		''' <summary>
		''' Replaces a character (by default a blank) in a string
		''' </summary>
		''' <param name="Input"></param>
		''' <returns></returns>
		Private Shared Function ReplaceWhiteSpaceWithAnotherCharacter(Input As String, Optional ReplWith As String = "", Optional CharToReplace As String = " ") As String
			Try
				Dim Res As String = Input
				' The pattern is ben.Vw, then CharToReplace, then ben.sB, concatenated without
				' Regex.Escape. A CharToReplace that is a regex metacharacter is therefore read as
				' pattern syntax rather than literally, and an invalid resulting pattern throws
				' into the Catch.
				Res = Regex.Replace(Res, ben.Vw & CharToReplace & ben.sB, ReplWith)
				Return Res
			Catch ex As Exception
			End Try
			' Any failure, including a Nothing Input, hands back Input unchanged.
			Return Input
		End Function

		''' <summary>
		''' Converts a hex encoded serial into readable text
		''' </summary>
		Public Shared Function HexSerialToString(HexSerial As String, Optional BackwardsCompatible As Boolean = True) As String

			' ResultString starts as the raw input, so every early return below that uses it gives
			' back the original text, not decoded bytes.
			Dim ResultString As String = HexSerial

			Try

				'Indicates Serial is in Hex Format
				If HexSerial.Length > 10 AndAlso GF.isHexString(HexSerial) Then
					' Decoding is attempted only when the input is longer than 10 characters and
					' passes GF.isHexString; anything else skips to the fallback at the end.
					' Example: a 10-character hex string is never decoded.
					Dim ResultArray As Byte() = GF.HexToBytes(HexSerial)


					'Check for bad characters
					For Each B As Byte In ResultArray
						' Any byte below 32 or above 124 stops decoding for the whole serial, so
						' bytes 125 and 126 count as bad alongside control bytes. ResultString
						' still holds the input at this point, so the trimmed original text is
						' returned.
						If B < 32 OrElse B > 124 Then
							Try
								ResultString = ResultString.Trim
								If BackwardsCompatible Then
									Return ReplaceWhiteSpaceWithAnotherCharacter(ResultString, ben.an, ben.bd).Trim
								Else
									Return ResultString
								End If
							Catch ex2 As Exception
								' If trimming or the replacement throws, the untrimmed input is
								' used instead, with the same BackwardsCompatible choice.
								If BackwardsCompatible Then
									Return ReplaceWhiteSpaceWithAnotherCharacter(HexSerial, ben.an, ben.bd).Trim
								Else
									Return HexSerial
								End If
							End Try
						End If
					Next

					'Flip; somehow needed
					For i As Integer = 0 To ResultArray.Length - 1

						' The body also increments i, so together with For's own step the index
						' advances by 2, and each pass swaps one pair counted from the end.
						' Example: bytes a b c d e f become b a d c f e. With an odd count such as
						' a b c d e, the passes swap positions 3 and 4, then 1 and 2, and the
						' first byte stays put, giving a c b e d.
						If i < ResultArray.Length - 1 Then
							Dim Index1 As Integer = ResultArray.Length - 1 - i
							Dim Index2 As Integer = Index1 - 1

							Dim tmp As Byte = ResultArray(Index1)
							ResultArray(Index1) = ResultArray(Index2)
							ResultArray(Index2) = tmp

						End If

						i += 1
					Next

					' Encoding.ASCII maps each byte to one character. Every byte here lies in
					' 32..124 after the check above, so none is replaced by '?'.
					ResultString = Encoding.ASCII.GetString(ResultArray)
					ResultString = ResultString.Trim

					' With BackwardsCompatible, the ben.an / ben.bd replacement and a second Trim
					' are applied; without it, the decoded text is returned as it is.
					If BackwardsCompatible Then
						Return ReplaceWhiteSpaceWithAnotherCharacter(ResultString, ben.an, ben.bd).Trim
					Else
						Return ResultString
					End If

				End If

			Catch ex As Exception
			End Try

			' Fallback for input that was not decoded or whose decoding threw; BackwardsCompatible
			' again decides whether the replacement is applied to the raw input.
			If BackwardsCompatible Then
				Return ReplaceWhiteSpaceWithAnotherCharacter(HexSerial, ben.an, ben.bd).Trim
			Else
				Return HexSerial
			End If

		End Function

		''' <summary>
		''' Uppercases the whole string, keeps only its first character when it is longer than one,
		''' and appends ben.ax. Example: "c", "cde" and "c:\" all give "C" followed by ben.ax, and
		''' an empty string gives ben.ax alone. A Nothing argument throws, which
		''' GetDiskFromDriveLetter catches.
		''' </summary>
		Private Shared Function UppercaseFirst(s As String) As String
			Dim result As String = s.ToUpper()
			If result.Length > 1 Then
				result = result.Substring(0, 1)
			End If
			result += ben.ax
			Return result
		End Function

		''' <summary>
		''' Reads the machine GUID from the registry of the local computer
		''' </summary>
		''' <returns></returns>
		Public Shared Function GetMachineGuid_From_Cryptography() As String
			Try

				' ben.VX is the subkey path that is opened under HKEY_LOCAL_MACHINE.
				Dim MachineGuidRequest As String = ben.VX

				' Opened through Registery.OpenRegKey with RegisterBitnes.Auto and False as the
				' third argument. If Nothing comes back, the GetValue call throws and the method
				' returns ben.an. Using disposes the key once the value has been read.
				Using RegistryKey_ As Microsoft.Win32.RegistryKey = Registery.OpenRegKey(Microsoft.Win32.RegistryHive.LocalMachine, MachineGuidRequest, False, Registery.RegisterBitnes.Auto)
					' ben.Vx names the value, and ben.an is the default when it is absent.
					' DoNotExpandEnvironmentNames returns expandable-string data unexpanded, and
					' ToString turns whatever type is stored into text.
					Return RegistryKey_.GetValue(ben.Vx, ben.an, Microsoft.Win32.RegistryValueOptions.DoNotExpandEnvironmentNames).ToString()
				End Using
			Catch ex As Exception
			End Try
			Return ben.an

		End Function

		''' <summary>
		''' Gets the UUID of the WMI Class Win32_ComputerSystemProduct of the local computer.
		''' </summary>
		''' <returns></returns>
		Public Shared Function GetMachineGuid_From_Win32_ComputerSystemProduct_UUID() As String
			Try
				' ParseWMIclass is called with ben.VY, ben.an and ben.UT and yields a
				' Win32_ComputerSystemProduct array. Only the first element is consulted, even if
				' several come back.
				Dim aWin32_ComputerSystemProduct_ As OperatingSystemClasses.Win32_ComputerSystemProduct() = ParseWMIclass(Of OperatingSystemClasses.Win32_ComputerSystemProduct)(ben.VY, ben.an, ben.UT)
				If aWin32_ComputerSystemProduct_ IsNot Nothing AndAlso aWin32_ComputerSystemProduct_.Length > 0 Then
					Dim UUID As String = aWin32_ComputerSystemProduct_(0).UUID
					' A missing or empty UUID is returned as ben.an, the same value used for every
					' failure path here.
					If String.IsNullOrEmpty(UUID) Then Return ben.an
					Return UUID
				End If
			Catch ex As Exception
			End Try
			Return ben.an
		End Function

		''' <summary>
		''' Get the ComputerSystemHardwareClasses.Win32_DiskDrive the mounted partition resides on.
		''' </summary>
		''' <param name="DireveLetter"></param>
		''' <returns></returns>
		Public Shared Function GetDiskFromDriveLetter(DireveLetter As String) As ComputerSystemHardwareClasses.Win32_DiskDrive

			Try

				' UppercaseFirst reduces the argument to one uppercase letter plus ben.ax, so "c",
				' "C" and "c:\" all compare the same way.
				Dim clean As String = UppercaseFirst(DireveLetter)
				' Both full lists are fetched up front, every disk drive and every
				' logical-disk-to-partition link, with the same ben.sI, ben.an and ben.UT
				' arguments, whether or not the letter exists.
				Dim wDisks As ComputerSystemHardwareClasses.Win32_DiskDrive() = ParseWMIclass(Of ComputerSystemHardwareClasses.Win32_DiskDrive)(ben.sI, ben.an, ben.UT)
				Dim arr As ComputerSystemHardwareClasses.Win32_LogicalDiskToPartition() = ParseWMIclass(Of ComputerSystemHardwareClasses.Win32_LogicalDiskToPartition)(ben.sI, ben.an, ben.UT)

				For Each wl As ComputerSystemHardwareClasses.Win32_LogicalDiskToPartition In arr
					' Drive letters are compared ignoring case, and reading wl.DriveLetter runs
					' its regex. DiskIndex is only read after a letter matches; if it cannot parse
					' that link's Antecedent it throws, and the whole search ends with Nothing.
					If String.Compare(wl.DriveLetter, clean, True) = 0 Then

						'Find it at disk level
						For Each wDisk As ComputerSystemHardwareClasses.Win32_DiskDrive In wDisks
							' DiskIndex (Integer) is compared with Win32_DiskDrive.Index (UInt32)
							' after widening, and the first disk with the same index is returned.
							If wl.DiskIndex = wDisk.Index Then
								Return wDisk
							End If
						Next

					End If
				Next

			Catch ex As Exception
			End Try

			' Nothing means no link carried this letter, no disk had the linked index, or a query
			' or parse threw.
			Return Nothing

		End Function

		''' <summary>
		''' Get Partitions of a disk
		''' </summary>
		''' <param name="DiskIndex"></param>
		''' <returns></returns>
		Public Shared Function GetDiskPartitions(DiskIndex As Integer) As ComputerSystemHardwareClasses.Win32_DiskPartition()
			Try
				' Every partition on the machine is fetched and then filtered locally on
				' DiskIndex.
				Dim allPart As ComputerSystemHardwareClasses.Win32_DiskPartition() = ParseWMIclass(Of ComputerSystemHardwareClasses.Win32_DiskPartition)(ben.sI, ben.an, ben.UT)
				Dim newPart As New List(Of ComputerSystemHardwareClasses.Win32_DiskPartition)
				For Each Part As ComputerSystemHardwareClasses.Win32_DiskPartition In allPart
					If Part.DiskIndex = DiskIndex Then
						newPart.Add(Part)
					End If
				Next
				' A disk index with no partitions returns an empty array, while any exception
				' returns Nothing, so callers must handle both.
				Return newPart.ToArray
			Catch ex As Exception
			End Try
			Return Nothing
		End Function

		''' <summary>
		''' From 05.09.100
		''' </summary>
		''' <remarks></remarks>
		<Serializable()>
		Public Class BilgisayarParmakIzi

			''' <summary>
			''' Each constant is a comma-separated list of WMI property names for the class in its
			''' name; the ComputerSystemProduct and PhysicalMedia lists are empty strings.
			''' </summary>
			Private Const Win32_Processor_LowQuality As String = "L2CacheSize,L3CacheSize,Manufacturer,MaxClockSpeed,Name,ProcessorId,NumberOfCores,NumberOfLogicalProcessors"
			Private Const Win32_MemoryDevice_LowQuality As String = "Manufacturer"
			Private Const Win32_PhysicalMemory_LowQuality As String = "Capacity,Manufacturer,PartNumber,SerialNumber"
			Private Const Win32_DiskDrive_LowQuality As String = "SerialNumber"
			Private Const Win32_Keyboard_LowQuality As String = "Name,Layout"
			Private Const Win32_ComputerSystemProduct_LowQuality As String = ""
			Private Const Win32_PhysicalMedia_LowQuality As String = ""
			Private Const Win32_BIOS_LowQuality As String = "Caption,Description,Manufacturer,Name,SerialNumber"
			Private Const Win32_BaseBoard_LowQuality As String = "Manufacturer,Product"

			''' <summary>
			''' Filled by the constructor from OS.IsOS64bit and OS.isVirtualOS; their values come
			''' entirely from those calls.
			''' </summary>
			Public is64BitOS As Boolean
			Public isVirtualPC As Boolean
			''' <summary>
			''' Field initialisers run before the constructor body, so the primary screen size and
			''' the logical processor count are captured once at construction and never refreshed.
			''' Bounds is the full screen area, taskbar included.
			''' </summary>
			Public ScreenW As Integer = Screen.PrimaryScreen.Bounds.Width
			Public ScreenH As Integer = Screen.PrimaryScreen.Bounds.Height
			Public ProcessorCount As Integer = Environment.ProcessorCount
			Public OsLang As String
			Public KeyBoardLang As String

			Public VersionString As String
			Public OSversion As String
			Public OSFullName As String
			Public OSPlatform As String
			Public TotalPhysicalMemory As ULong
			Public MouseButtonsSwapped As Boolean
			Public Sub New()

				is64BitOS = OS.IsOS64bit()
				isVirtualPC = OS.isVirtualOS()
				' InstalledUICulture is the UI culture the operating system was installed with,
				' not the current user's choice. DisplayName is a readable name rather than a
				' culture code, so compare cultures by code instead of this text.
				OsLang = CultureInfo.InstalledUICulture.DisplayName
				KeyBoardLang = OS.Get_OSinputCultureKeyboard().DisplayName
				' VersionString and Version both come from Environment.OSVersion: the first is the
				' full descriptive text, the second only the dotted number.
				VersionString = Environment.OSVersion.VersionString
				OSversion = Environment.OSVersion.Version.ToString

				' ComputerInfo supplies TotalPhysicalMemory in bytes, plus the OS full-name and
				' platform strings.
				Dim cI As New Microsoft.VisualBasic.Devices.ComputerInfo
				TotalPhysicalMemory = cI.TotalPhysicalMemory
				OSFullName = cI.OSFullName
				OSPlatform = cI.OSPlatform

				Dim c As New Microsoft.VisualBasic.Devices.Computer
				' ButtonsSwapped reports whether the primary and secondary mouse buttons are
				' swapped for the current user; the runtime raises an exception when no mouse is
				' installed.
				MouseButtonsSwapped = c.Mouse.ButtonsSwapped

			End Sub

		End Class

		''' <summary>
		''' Namespace for the "CIM_ComputerSystem" WMI Class.
		''' </summary>
		Public Class ComputerSystemHardwareClasses

			''' <summary>
			''' The Win32_BaseBoard WMI class represents the characteristics of a baseboard.
			''' Win32_BaseBoard WMI class represents the physical components of a computer, such as the baseboard, display monitor, keyboard, and mouse
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_BaseBoard
				''' <summary>
				''' Field names and types follow the WMI properties one to one; Single is used for
				''' the physical dimensions and DateTime for InstallDate.
				''' </summary>
				Public Caption As String
				Public ConfigOptions As String()
				Public CreationClassName As String
				Public Depth As Single
				Public Description As String
				Public Height As Single
				Public HostingBoard As Boolean
				Public HotSwappable As Boolean
				Public InstallDate As DateTime
				Public Manufacturer As String
				Public Model As String
				Public Name As String
				Public OtherIdentifyingInfo As String
				Public PartNumber As String
				Public PoweredOn As Boolean
				Public Product As String
				Public Removable As Boolean
				Public Replaceable As Boolean
				Public RequirementsDescription As String
				Public RequiresDaughterBoard As Boolean
				Public SerialNumber As String
				Public SKU As String
				Public SlotLayout As String
				Public SpecialRequirements As Boolean
				Public Status As String
				Public Tag As String
				Public Version As String
				Public Weight As Single
				Public Width As Single

				''' <summary>
				''' Passes Me with an explicit type argument, but ClassToString reflects on the
				''' runtime type, so a subclass would print its own members too.
				''' </summary>
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_BaseBoard)(Me)
				End Function

			End Class

			''' <summary>
			''' The Win32_CDROMDrive WMI class represents the capabilities and management capacity of a CD-ROM drive on a Win32 system.
			''' Win32_CDROMDrive WMI class represents a compact disc read-only memory (CD-ROM) drive on a computer running the Windows operating system.
			'''
			''' Note  This class is not useful for obtaining information about DVD drives. The information returned from the Win32_CDROMDrive class should not be used to make drive support decisions for 
			''' DVD drives. To query DVD-ROM drives, use the Win32_DVDDrive class.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_CDROMDrive
				''' <summary>
				''' UInt16, UInt32 and ULong fields correspond to WMI's unsigned 16-, 32- and 64-bit
				''' properties. DateTime fields are value types and read as DateTime.MinValue until
				''' assigned.
				''' </summary>
				Public Availability As UShort
				Public Capabilities As UShort()
				Public CapabilityDescriptions As String()
				Public Caption As String
				Public CompressionMethod As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public DefaultBlockSize As ULong
				Public Description As String
				Public DeviceID As String
				Public Drive As String
				Public DriveIntegrity As Boolean
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public ErrorMethodology As String
				Public FileSystemFlags As UInt16
				Public FileSystemFlagsEx As UInt32
				Public Id As String
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public Manufacturer As String
				Public MaxBlockSize As ULong
				Public MaximumComponentLength As UInt32
				Public MaxMediaSize As ULong
				Public MediaLoaded As Boolean
				Public MediaType As String
				Public MfrAssignedRevisionLevel As String
				Public MinBlockSize As ULong
				Public Name As String
				Public NeedsCleaning As Boolean
				Public NumberOfMediaSupported As UInt32
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public RevisionLevel As String
				Public SCSIBus As UInt32
				Public SCSILogicalUnit As UInt16
				Public SCSIPort As UInt16
				Public SCSITargetId As UInt16
				Public SerialNumber As String
				Public Size As ULong
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public TransferRate As Double
				Public VolumeName As String
				Public VolumeSerialNumber As String

				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_CDROMDrive)(Me)
				End Function

			End Class

			<Serializable()>
			Public Class Win32_BIOS
				''' <summary>
				''' Array fields such as BiosCharacteristics, BIOSVersion and ListOfLanguages stay
				''' Nothing until assigned. ClassToString prints them as their type name, not
				''' element by element.
				''' </summary>
				Public BiosCharacteristics As UInt16()
				Public BIOSVersion As String()
				Public BuildNumber As String
				Public Caption As String
				Public CodeSet As String
				Public CurrentLanguage As String
				Public Description As String
				Public EmbeddedControllerMajorVersion As Byte
				Public EmbeddedControllerMinorVersion As Byte
				Public IdentificationCode As String
				Public InstallableLanguages As UInt16
				Public InstallDate As DateTime
				Public LanguageEdition As String
				Public ListOfLanguages As String()
				Public Manufacturer As String
				Public Name As String
				Public OtherTargetOS As String
				Public PrimaryBIOS As Boolean
				Public ReleaseDate As DateTime
				Public SerialNumber As String
				''' <summary>
				''' SMBIOS System Management BIOS (SMBIOS) is a standard for firmware to produce valuable information about the target computing system, regardless of the target processor architecture or instruction set.
				''' </summary>
				Public SMBIOSBIOSVersion As String
				''' <summary>
				''' SMBIOS System Management BIOS (SMBIOS) is a standard for firmware to produce valuable information about the target computing system, regardless of the target processor architecture or instruction set.
				''' </summary>
				Public SMBIOSMajorVersion As UInt16
				''' <summary>
				''' SMBIOS System Management BIOS (SMBIOS) is a standard for firmware to produce valuable information about the target computing system, regardless of the target processor architecture or instruction set.
				''' </summary>
				Public SMBIOSMinorVersion As UInt16
				Public SMBIOSPresent As Boolean
				Public SoftwareElementID As String
				Public SoftwareElementState As UInt16
				Public Status As String
				Public SystemBiosMajorVersion As Byte
				Public SystemBiosMinorVersion As Byte
				Public TargetOperatingSystem As UInt16
				Public Version As String

				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of Win32_BIOS)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_Battery
				Public Availability As UInt16
				Public BatteryRechargeTime As UInt32
				Public BatteryStatus As UInt16
				Public Caption As String
				Public Chemistry As UInt16
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DesignCapacity As UInt32
				Public DesignVoltage As ULong
				Public DeviceID As String
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public EstimatedChargeRemaining As UInt16
				Public EstimatedRunTime As UInt32
				Public ExpectedBatteryLife As UInt32
				Public ExpectedLife As UInt32
				Public FullChargeCapacity As UInt32
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public MaxRechargeTime As UInt32
				Public Name As String
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public SmartBatteryVersion As String
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public TimeOnBattery As UInt32
				Public TimeToFullCharge As UInt32
				Public Overrides Function ToString() As String
					' Win32_Battery and Win32_PortableBattery share most fields but are separate
					' types with no inheritance, so code written for one does not accept the
					' other.
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_Battery)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_PhysicalMedia WMI class represents physical media such as hard disks, CD-ROM (read-only) media, tape cartridge, and so on.
			''' The Win32_PhysicalMedia WMI class represents the physical media such as hard disks, CD-ROM (read-only) media, tape cartridge, etc.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_PhysicalMedia

				''' <summary>
				''' A read-only property with a parameter: each read decodes SerialNumber again
				''' through HexSerialToString, with BackwardsCompatible True by default. Because it
				''' takes a parameter, ClassToString cannot read it and leaves it out of ToString
				''' output.
				''' </summary>
				Public ReadOnly Property SerialNumberSanitized(Optional BackwardsCompatible As Boolean = True) As String
					Get
						Return WMI.HexSerialToString(SerialNumber, BackwardsCompatible)
					End Get
				End Property

				Public Caption As String
				Public Description As String
				Public InstallDate As DateTime
				Public Name As String
				Public Status As String
				Public CreationClassName As String
				Public Manufacturer As String
				Public Model As String
				Public SKU As String
				Public SerialNumber As String
				Public Tag As String
				Public Version As String
				Public PartNumber As String
				Public OtherIdentifyingInfo As String
				Public PoweredOn As Boolean
				Public Removable As Boolean
				Public Replaceable As Boolean
				Public HotSwappable As Boolean
				Public Capacity As ULong
				Public MediaType As UInt16
				Public MediaDescription As String
				Public WriteProtectOn As Boolean
				Public CleanerMedia As Boolean
				''' <summary>
				''' A "CDROM Drive" can be double interpreted whether as physical media or as cdrom drive.
				''' </summary>
				''' <remarks></remarks>
				Public ReadOnly Property isDiskDrive() As Boolean
					Get
						' A Nothing or empty Tag is never treated as a disk drive.
						If String.IsNullOrEmpty(Tag) Then Return False
						' Tag is uppercased with the invariant culture before Contains, so the
						' check ignores case only if ben.aGi is itself upper case.
						Return Tag.ToUpperInvariant.Contains(ben.aGi)
					End Get
				End Property

				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_PhysicalMedia)(Me)
				End Function

			End Class

			<Serializable()>
			Public Class Win32_DiskDrive

				Public Availability As UInt16
				Public BytesPerSector As UInt32
				''' <summary>
				''' Whether Capabilities is Nothing decides which of isUSBDevice and isUSBdisk can
				''' be True; its codes are named in Win32_DiskDrive_Capabilities.
				''' </summary>
				Public Capabilities As UInt16()
				Public CapabilityDescriptions As String()
				Public Caption As String
				Public CompressionMethod As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public DefaultBlockSize As ULong
				Public Description As String
				Public DeviceID As String
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public ErrorMethodology As String
				Public FirmwareRevision As String
				''' <summary>
				''' Index is the number that Win32_LogicalDiskToPartition.DiskIndex is matched
				''' against in GetDiskFromDriveLetter.
				''' </summary>
				Public Index As UInt32
				Public InstallDate As DateTime
				Public InterfaceType As String
				Public LastErrorCode As UInt32
				Public Manufacturer As String
				Public MaxBlockSize As ULong
				Public MaxMediaSize As ULong
				Public MediaLoaded As Boolean
				Public MediaType As String
				Public MinBlockSize As ULong
				Public Model As String
				Public Name As String
				Public NeedsCleaning As Boolean
				Public NumberOfMediaSupported As UInt32
				Public Partitions As UInt32
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public SCSIBus As UInt32
				Public SCSILogicalUnit As UInt16
				Public SCSIPort As UInt16
				Public SCSITargetId As UInt16
				Public SectorsPerTrack As UInt32
				Public Signature As UInt32
				Public Size As ULong
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public TotalCylinders As ULong
				Public TotalHeads As UInt32
				Public TotalSectors As ULong
				Public TotalTracks As ULong
				Public TracksPerCylinder As UInt32

				''' <summary>
				''' The numbers match the codes found in Capabilities. isUSBFlashDisk tests for 7,
				''' Supports_Removeable_Media, as a literal rather than through this enum, so
				''' renumbering here would not change that check.
				''' </summary>
				Public Enum Win32_DiskDrive_Capabilities
					[Unknown] = 0
					[Other] = 1
					[Sequential_Access] = 2
					[Random_Access] = 3
					[Supports_Writing] = 4
					[Encryption] = 5
					[Compression] = 6
					[Supports_Removeable_Media] = 7
					[Manual_Cleaning] = 8
					[Automatic_Cleaning] = 9
					[SMART_Notification] = 10
					[Supports_Dual_Sided_Media] = 11
					[Predismount_Eject_Not_Required] = 12
				End Enum

				''' <summary>
				''' SerialNumber is an auto-property here rather than a plain field, so
				''' ClassToString lists both it and its _SerialNumber backing field.
				''' </summary>
				Public Property SerialNumber As String

				''' <summary>
				''' Second serial source, consulted when SerialNumber is empty; nothing in this
				''' class assigns it, so it holds whatever a caller stored.
				''' </summary>
				Public Property SerialNumberFromPhysicalMedia As String

				''' <summary>
				''' Not read by the sanitising properties below, which parse PNPDeviceID themselves
				''' through ParseSerialFromPNPDeviceID.
				''' </summary>
				Public Property SerialNumberFromPNPDeviceID As String

				''' <summary>
				''' Returns Size in whole millions of bytes, as text, by dropping the last six
				''' decimal digits, which truncates rather than rounds. Example: Size 500107862016
				''' gives "500107" and 1999999 gives "1". A Size of six digits or fewer, such as
				''' 999999 or 0, is returned whole.
				''' </summary>
				Private Function ByteCountSanitizedForRawUsage() As String

					Dim Result As String = ben.an
					Dim tmpSize As String = Size.ToString

					If tmpSize.Length > 6 Then
						Return tmpSize.Substring(0, tmpSize.Length - 6)
					Else
						Return tmpSize
					End If

				End Function

				''' <summary>
				''' Notes: Raw should be readable by OS
				''' </summary>
				Public ReadOnly Property SerialNumberSanitized As String
					Get
						' isUSBFlashDisk is tested first. For flash disks the serial is only the
						' PNPDeviceID parse, never hex-decoded, formatted by ben.BMk with the size
						' in millions of bytes as the second argument.
						If isUSBFlashDisk Then
							'Dont use the hacky SerialFromPhysicalMedia
							Dim s2 As String = WMI.ParseSerialFromPNPDeviceID(PNPDeviceID)
							s2 = String.Format(ben.BMk, s2, ByteCountSanitizedForRawUsage)
							Return s2
						Else
							' For other disks, the first non-empty value among SerialNumber,
							' SerialNumberFromPhysicalMedia and the PNPDeviceID parse is used; if
							' all three are empty, the result is ben.an.
							Dim s As String = SerialNumber
							If String.IsNullOrEmpty(s) Then s = SerialNumberFromPhysicalMedia
							If String.IsNullOrEmpty(s) Then s = WMI.ParseSerialFromPNPDeviceID(PNPDeviceID)
							If String.IsNullOrEmpty(s) Then Return ben.an
							' Decoded with BackwardsCompatible False, so there is no ben.an /
							' ben.bd replacement and no second trim. A USB disk that is not a
							' flash disk then gets the size appended through ben.BMk, as flash
							' disks do.
							s = WMI.HexSerialToString(s, False)
							If isUSBdisk Then
								s = String.Format(ben.BMk, s, ByteCountSanitizedForRawUsage)
							End If
							Return s
						End If
					End Get
				End Property

				''' <summary>
				''' Same source selection as SerialNumberSanitized, but HexSerialToString always
				''' runs with BackwardsCompatible True, including on the flash-disk path where
				''' SerialNumberSanitized does not decode at all. The two properties can therefore
				''' return different text for the same disk.
				''' </summary>
				Public ReadOnly Property SerialNumberSanitizedBackwardsCompatible As String
					Get
						If isUSBFlashDisk Then
							'Dont use the hacky SerialFromPhysicalMedia
							Dim s2 As String = WMI.ParseSerialFromPNPDeviceID(PNPDeviceID)
							s2 = WMI.HexSerialToString(s2, True)
							s2 = String.Format(ben.BMk, s2, ByteCountSanitizedForRawUsage)
							Return s2
						Else
							Dim s As String = SerialNumber
							If String.IsNullOrEmpty(s) Then s = SerialNumberFromPhysicalMedia
							If String.IsNullOrEmpty(s) Then s = WMI.ParseSerialFromPNPDeviceID(PNPDeviceID)
							If String.IsNullOrEmpty(s) Then Return ben.an
							s = WMI.HexSerialToString(s, True)
							If isUSBdisk Then
								s = String.Format(ben.BMk, s, ByteCountSanitizedForRawUsage)
							End If
							Return s
						End If
					End Get
				End Property

				''' <summary>
				''' Nothing in this class fills the list; it stays Nothing until a caller assigns
				''' it.
				''' </summary>
				Public Property DiskPartitions As List(Of ComputerSystemHardwareClasses.Win32_DiskPartition)

				Public ReadOnly Property isUSBDevice() As Boolean
					Get
						' True only when Capabilities is Nothing and InterfaceType equals ben.BML
						' ignoring case.
						Return Capabilities Is Nothing AndAlso String.Compare(InterfaceType, ben.BML, True) = 0
					End Get
				End Property

				Public ReadOnly Property isUSBdisk() As Boolean
					Get

						' Combined with the Capabilities check that follows, isUSBdisk needs
						' Capabilities to be non-Nothing, which isUSBDevice rules out, so a disk
						' is never both isUSBDevice and isUSBdisk.
						If isUSBDevice Then Return False

						If Capabilities Is Nothing Then Return False

						'Check InterfaceType Keyword
						If Not String.IsNullOrEmpty(InterfaceType) Then
							' InterfaceType equal to ben.BML ignoring case is enough. Otherwise
							' MediaType is lowercased invariantly and searched for ben.BMl, which
							' can match only if ben.BMl is lower case.
							If String.Compare(InterfaceType, ben.BML, True) = 0 Then Return True
						End If

						'Check MediaType Keyword
						If Not String.IsNullOrEmpty(MediaType) Then
							If MediaType.ToLowerInvariant.Contains(ben.BMl) Then Return True
						End If

						Return False
					End Get
				End Property

				Public ReadOnly Property isUSBFlashDisk() As Boolean
					Get

						' The guards make isUSBFlashDisk False whenever isUSBdisk is False, so
						' every flash disk is also a USB disk, and SerialNumberSanitized's flash
						' branch takes precedence over its USB-disk suffix.
						If isUSBDevice Then Return False

						If Capabilities Is Nothing Then Return False

						'If not USB --> Return False
						If Not isUSBdisk Then Return False

						'Check Capabilities
						If Capabilities IsNot Nothing AndAlso Capabilities.Count > 0 Then
							For Each Cap As UInt16 In Capabilities
								' Capability 7 anywhere in the list marks removable media.
								' Example: Capabilities {3, 4, 7} returns True at the third
								' element, while {3, 4} falls through to the MediaType test.
								If Cap = 7 Then
									Return True     '--> Supports removable media
								End If
							Next
						End If

						'Check MediaType Keyword
						If Not String.IsNullOrEmpty(MediaType) Then
							' Last test: MediaType is lowercased invariantly and searched for
							' ben.BMM.
							If MediaType.ToLowerInvariant.Contains(ben.BMM) Then Return True
						End If

						Return False
					End Get
				End Property

				Public ReadOnly Property isVHDdisk() As Boolean
					Get

						If String.IsNullOrEmpty(Model) Then Return False

						Dim mLower As String = Model.ToLowerInvariant

						' A Nothing or empty Model never counts; otherwise the
						' invariant-lowercased Model must contain ben.BMm.
						Return mLower.Contains(ben.BMm)

					End Get
				End Property


				Public Overrides Function ToString() As String
					' Printing reads every property, including both serial properties and the USB
					' checks, so ToString runs the full serial derivation each time.
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_DiskDrive)(Me)
				End Function

			End Class

			<Serializable()>
			Public Class Win32_DiskPartition

				''' <summary>
				''' Explicit parameterless constructor that adds nothing beyond the field defaults.
				''' </summary>
				Public Sub New()
				End Sub

				Public AdditionalAvailability As UInt16
				Public Availability As UInt16
				Public PowerManagementCapabilities As UInt16()
				Public IdentifyingDescriptions As String()
				Public MaxQuiesceTime As ULong
				Public OtherIdentifyingInfo As ULong
				Public StatusInfo As UInt16
				Public PowerOnHours As ULong
				Public TotalPowerOnHours As ULong
				Public Access As UInt16
				Public BlockSize As ULong
				Public Bootable As Boolean
				Public BootPartition As Boolean
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				''' <summary>
				''' DiskIndex is the field GetDiskPartitions filters on.
				''' </summary>
				Public DiskIndex As UInt32
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public ErrorMethodology As String
				Public HiddenSectors As UInt32
				Public Index As UInt32
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public Name As String
				Public NumberOfBlocks As ULong
				Public PNPDeviceID As String
				Public PowerManagementSupported As Boolean
				Public PrimaryPartition As Boolean
				Public Purpose As String
				Public RewritePartition As Boolean
				Public Size As ULong
				Public StartingOffset As ULong
				Public Status As String
				Public SystemCreationClassName As String
				Public SystemName As String
				Public Type As String
				''' <summary>
				''' DriveLetter and DiskDrive are auto-properties that nothing here fills; they stay
				''' Nothing unless a caller links the partition to its letter and disk.
				''' </summary>
				Public Property DriveLetter As String
				Public Property DiskDrive As ComputerSystemHardwareClasses.Win32_DiskDrive

				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_DiskPartition)(Me)
				End Function

			End Class

			''' <summary>
			''' The Win32_DiskDriveToDiskPartition WMI class associates a physical disk drive to an individual partition located on that drive.
			''' Win32_DiskDriveToDiskPartition WMI class represents the relationship between a disk drive and a partition.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_DiskDriveToDiskPartition
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_DiskDriveToDiskPartition)(Me)
				End Function
				''' <summary>
				''' Antecedent and Dependent hold the two ends of the association as text. This
				''' class has no parsing helpers, unlike Win32_LogicalDiskToPartition.
				''' </summary>
				Public Antecedent As String
				Public Dependent As String
			End Class

			<Serializable()>
			Public Class Win32_Keyboard
				Public Availability As UInt16
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public InstallDate As DateTime
				Public IsLocked As Boolean
				Public LastErrorCode As UInt32
				Public Layout As String
				Public Name As String
				Public NumberOfFunctionKeys As UInt16
				Public Password As UInt16
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16
				Public PowerManagementSupported As Boolean
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_Keyboard)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_LogicalDisk WMI class represents a standard logical data storage location in the Common Information Model (CIM) hierarchy, as it applies to a Windows environment.
			''' Win32_LogicalDisk WMI class represents a data source that resolves to an actual local storage device on a Win32 system.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_LogicalDisk
				Public Access As UInt16
				Public Availability As UInt16
				Public BlockSize As ULong
				Public Caption As String
				Public Compressed As Boolean
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				''' <summary>
				''' DriveType keeps the raw code; GetDriveType below casts it to DriveTypes.
				''' </summary>
				Public DriveType As UInt32
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public ErrorMethodology As String
				Public FileSystem As String
				Public FreeSpace As ULong
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public MaximumComponentLength As UInt32
				Public MediaType As UInt32
				Public Name As String
				Public NumberOfBlocks As ULong
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public ProviderName As String
				Public Purpose As String
				Public QuotasDisabled As Boolean
				Public QuotasIncomplete As Boolean
				Public QuotasRebuilding As Boolean
				Public Size As ULong
				Public Status As String
				Public StatusInfo As UInt16
				Public SupportsDiskQuotas As Boolean
				Public SupportsFileBasedCompression As Boolean
				Public SystemCreationClassName As String
				Public SystemName As String
				Public VolumeDirty As Boolean
				Public VolumeName As String
				Public VolumeSerialNumber As String
				Public ReadOnly Property GetDriveType() As ComputerSystemHardwareClasses.DriveTypes
					Get
						' CType to an enum does not validate the value, so a code outside 0 to 6
						' comes back as an unnamed DriveTypes value instead of throwing.
						Return CType(DriveType, DriveTypes)
					End Get
				End Property
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_LogicalDisk)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_LogicalDiskRootDirectory
				Public GroupComponent As String
				Public PartComponent As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_LogicalDiskRootDirectory)(Me)
				End Function
			End Class

			''' <summary>
			''' Derives disk index, partition index and drive letter from the association strings by
			''' regex. Every getter builds a new Regex and parses again on each read, so nothing is
			''' cached.
			''' </summary>
			Public Class Win32_LogicalDiskToPartition
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_LogicalDiskToPartition)(Me)
				End Function
				''' <summary>
				''' EndingAddress and StartingAddress are plain values; only Antecedent and
				''' Dependent feed the parsing properties.
				''' </summary>
				Public EndingAddress As ULong
				Public StartingAddress As ULong
				Public Antecedent As String
				Public Dependent As String

				Public ReadOnly Property DiskIndex() As Integer
					Get
						' Group 1 of ben.BMN matched against Antecedent is the disk index. When
						' the pattern does not match, the group value is an empty string and CInt
						' throws InvalidCastException; a Nothing Antecedent makes Match throw
						' ArgumentNullException.
						Dim r As Regex = New Regex(ben.BMN, RegexOptions.IgnoreCase)
						Dim g As String = r.Match(Antecedent).Groups(1).Value
						Return CInt(g)
					End Get
				End Property

				Public ReadOnly Property PartitionIndex() As Integer
					Get
						Dim r As Regex = New Regex(ben.BMN, RegexOptions.IgnoreCase)
						' Same pattern and the same Antecedent as DiskIndex, but group 2 is taken,
						' so both indexes depend on one pattern capturing them in that order.
						Dim g As String = r.Match(Antecedent).Groups(2).Value
						Return CInt(g)
					End Get
				End Property

				Public ReadOnly Property DriveLetter() As String
					Get
						Dim r As Regex = New Regex(ben.BMn, RegexOptions.IgnoreCase)
						' Group 1 of ben.BMn matched against Dependent. No conversion follows, so
						' a Dependent that does not match yields an empty string rather than an
						' exception.
						Dim g As String = r.Match(Dependent).Groups(1).Value
						Return g
					End Get
				End Property

			End Class

			<Serializable()>
			Public Class Win32_Volume
				Public Access As UInt16
				Public Automount As Boolean
				Public Availability As UInt16
				Public BlockSize As ULong
				Public Capacity As ULong
				Public Caption As String
				Public Compressed As Boolean
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public DirtyBitSet As Boolean
				Public DriveLetter As String
				Public DriveType As UInt32
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public ErrorMethodology As String
				Public FileSystem As String
				Public FreeSpace As ULong
				Public IndexingEnabled As Boolean
				Public InstallDate As DateTime
				Public Label As String
				Public LastErrorCode As UInt32
				Public MaximumFileNameLength As UInt32
				Public Name As String
				Public NumberOfBlocks As ULong
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public Purpose As String
				Public QuotasEnabled As Boolean
				Public QuotasIncomplete As Boolean
				Public QuotasRebuilding As Boolean
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public SerialNumber As UInt32
				Public SupportsDiskQuotas As Boolean
				Public SupportsFileBasedCompression As Boolean
				''' <summary>
				''' Same unchecked cast as Win32_LogicalDisk.GetDriveType. This class has no
				''' ToString override, so printing it gives only the type name, not a ClassToString
				''' listing.
				''' </summary>
				Public ReadOnly Property GetDriveType() As ComputerSystemHardwareClasses.DriveTypes
					Get
						Return CType(DriveType, DriveTypes)
					End Get
				End Property
			End Class

			''' <summary>
			''' The Win32_MappedLogicalDisk WMI class represents a drive on a Windows-based computer that is mapped to a logical data source on another computer.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_MappedLogicalDisk
				Public Access As UInt16
				Public Availability As UInt16
				Public BlockSize As ULong
				Public Caption As String
				Public Compressed As Boolean
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public ErrorMethodology As String
				Public FileSystem As String
				Public FreeSpace As ULong
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public MaximumComponentLength As UInt32
				Public Name As String
				Public NumberOfBlocks As ULong
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public ProviderName As String
				Public Purpose As String
				Public QuotasDisabled As Boolean
				Public QuotasIncomplete As Boolean
				Public QuotasRebuilding As Boolean
				''' <summary>
				''' SessionID is a field the mapped-disk class has beyond the local logical-disk
				''' layout; it has no DriveType and so no GetDriveType helper.
				''' </summary>
				Public SessionID As String
				Public Size As ULong
				Public Status As String
				Public StatusInfo As UInt16
				Public SupportsDiskQuotas As Boolean
				Public SupportsFileBasedCompression As Boolean
				Public SystemCreationClassName As String
				Public SystemName As String
				Public VolumeName As String
				Public VolumeSerialNumber As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_MappedLogicalDisk)(Me)
				End Function
			End Class


			<Serializable()>
			Public Class Win32_MemoryArray
				Public Access As UInt16
				''' <summary>
				''' AdditionalErrorData and ErrorData are byte arrays and print only as their type
				''' name in ToString.
				''' </summary>
				Public AdditionalErrorData As Byte()
				Public Availability As UInt16
				Public BlockSize As ULong
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CorrectableError As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public EndingAddress As ULong
				Public ErrorAccess As UInt16
				Public ErrorAddress As ULong
				Public ErrorCleared As Boolean
				Public ErrorData As Byte()
				Public ErrorDataOrder As UInt16
				Public ErrorDescription As String
				Public ErrorGranularity As UInt16
				Public ErrorInfo As UInt16
				Public ErrorMethodology As String
				Public ErrorResolution As ULong
				Public ErrorTime As DateTime
				Public ErrorTransferSize As UInt32
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public Name As String
				Public NumberOfBlocks As ULong
				Public OtherErrorDescription As String
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public Purpose As String
				Public StartingAddress As ULong
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemLevelAddress As Boolean
				Public SystemName As String

				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_MemoryArray)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_MemoryArrayLocation
				''' <summary>
				''' Unlike Win32_MemoryDeviceLocation, the two ends are typed objects rather than
				''' text. ToString prints each end through its own ClassToString, nesting a full
				''' listing inside this one.
				''' </summary>
				Public Dependent As Win32_MemoryArray
				Public Antecedent As Win32_PhysicalMemoryArray
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_MemoryArrayLocation)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_PhysicalMemoryArray WMI class represents information about a computer system's maximum physical memory capacity.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_PhysicalMemoryArray
				Public Caption As String
				Public CreationClassName As String
				Public Depth As Single
				Public Description As String
				Public Height As Single
				Public HotSwappable As Boolean
				Public InstallDate As DateTime
				Public Location As UInt16
				Public Manufacturer As String
				Public MaxCapacity As UInt32
				Public MaxCapacityEx As ULong
				Public MemoryDevices As UInt16
				Public MemoryErrorCorrection As UInt16
				Public Model As String
				Public Name As String
				Public OtherIdentifyingInfo As String
				Public PartNumber As String
				Public PoweredOn As Boolean
				Public Removable As Boolean
				Public Replaceable As Boolean
				Public SerialNumber As String
				Public SKU As String
				Public Status As String
				Public Tag As String
				Public Use As UInt16
				Public Version As String
				Public Weight As Single
				Public Width As Single
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_PhysicalMemoryArray)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_PhysicalMemoryLocation
				Public LocationWithinContainer As String
				''' <summary>
				''' PartComponent and GroupComponent are typed objects, as in
				''' Win32_MemoryArrayLocation; LocationWithinContainer is the only plain value.
				''' </summary>
				Public PartComponent As ComputerSystemHardwareClasses.Win32_PhysicalMemory
				Public GroupComponent As ComputerSystemHardwareClasses.Win32_PhysicalMemoryArray
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_PhysicalMemoryLocation)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_PhysicalMemory
				Public Attributes As UInt32
				Public BankLabel As String
				''' <summary>
				''' Capacity is a ULong, so sizes beyond the UInt32 range fit.
				''' </summary>
				Public Capacity As ULong
				Public Caption As String
				Public ConfiguredClockSpeed As UInt32
				Public ConfiguredVoltage As UInt32
				Public CreationClassName As String
				Public DataWidth As UInt16
				Public Description As String
				Public DeviceLocator As String
				Public FormFactor As UInt16
				Public HotSwappable As Boolean
				Public InstallDate As DateTime
				Public InterleaveDataDepth As UInt16
				Public InterleavePosition As UInt32
				Public Manufacturer As String
				Public MaxVoltage As UInt32
				Public MemoryType As UInt16
				Public MinVoltage As UInt32
				Public Model As String
				Public Name As String
				Public OtherIdentifyingInfo As String
				Public PartNumber As String
				Public PositionInRow As UInt32
				Public PoweredOn As Boolean
				Public Removable As Boolean
				Public Replaceable As Boolean
				Public SerialNumber As String
				Public SKU As String
				Public SMBIOSMemoryType As UInt32
				Public Speed As UInt32
				Public Status As String
				Public Tag As String
				Public TotalWidth As UInt16
				Public TypeDetail As UInt16
				Public Version As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_PhysicalMemory)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_MemoryDevice WMI class represents the characteristics of the computer system's memory devices.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_MemoryDevice
				Public Access As UInt16
				Public AdditionalErrorData As Byte()
				Public Availability As UInt16
				Public BlockSize As ULong
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CorrectableError As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public EndingAddress As ULong
				Public ErrorAccess As UInt16
				Public ErrorAddress As ULong
				Public ErrorCleared As Boolean
				Public ErrorData As Byte()
				Public ErrorDataOrder As UInt16
				Public ErrorDescription As String
				Public ErrorGranularity As UInt16
				Public ErrorInfo As UInt16
				Public ErrorMethodology As String
				Public ErrorResolution As ULong
				Public ErrorTime As DateTime
				Public ErrorTransferSize As UInt32
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public Name As String
				Public NumberOfBlocks As ULong
				Public OtherErrorDescription As String
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public Purpose As String
				Public StartingAddress As ULong
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemLevelAddress As Boolean
				Public SystemName As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_MemoryDevice)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_MemoryDeviceLocation
				Public Dependent As String
				Public Antecedent As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_MemoryDeviceLocation)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_NetworkAdapter
				Public AdapterType As String
				Public AdapterTypeID As UInt16
				Public AutoSense As Boolean
				Public Availability As UInt16
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public GUID As String
				''' <summary>
				''' Index and InterfaceIndex appear on both Win32_NetworkAdapter and
				''' Win32_NetworkAdapterConfiguration; nothing here joins the two, so pairing an
				''' adapter with its configuration is left to the caller.
				''' </summary>
				Public Index As UInt32
				Public InstallDate As DateTime
				Public Installed As Boolean
				Public InterfaceIndex As UInt32
				Public LastErrorCode As UInt32
				Public MACAddress As String
				Public Manufacturer As String
				Public MaxNumberControlled As UInt32
				Public MaxSpeed As ULong
				Public Name As String
				Public NetConnectionID As String
				Public NetConnectionStatus As UInt16
				Public NetEnabled As Boolean
				Public NetworkAddresses As String()
				Public PermanentAddress As String
				Public PhysicalAdapter As Boolean
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public ProductName As String
				Public ServiceName As String
				Public Speed As ULong
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public TimeOfLastReset As DateTime
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_NetworkAdapter)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_NetworkAdapterConfiguration WMI class represents the attributes and behaviors of a network adapter.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_NetworkAdapterConfiguration
				Public Caption As String
				Public Description As String
				Public SettingID As String
				Public ArpAlwaysSourceRoute As Boolean
				Public ArpUseEtherSNAP As Boolean
				Public DatabasePath As String
				Public DeadGWDetectEnabled As Boolean
				Public DefaultIPGateway As String()
				Public DefaultTOS As Byte
				Public DefaultTTL As Byte
				Public DHCPEnabled As Boolean
				''' <summary>
				''' DateTime is a value type, so the DHCP lease fields can never be Nothing and read
				''' as DateTime.MinValue until assigned.
				''' </summary>
				Public DHCPLeaseExpires As DateTime
				Public DHCPLeaseObtained As DateTime
				Public DHCPServer As String
				Public DNSDomain As String
				Public DNSDomainSuffixSearchOrder As String()
				Public DNSEnabledForWINSResolution As Boolean
				Public DNSHostName As String
				Public DNSServerSearchOrder As String()
				Public DomainDNSRegistrationEnabled As Boolean
				Public ForwardBufferMemory As UInt32
				Public FullDNSRegistrationEnabled As Boolean
				Public GatewayCostMetric As UInt16()
				Public IGMPLevel As Byte
				Public Index As UInt32
				Public InterfaceIndex As UInt32
				Public IPAddress As String()
				Public IPConnectionMetric As UInt32
				Public IPEnabled As Boolean
				Public IPFilterSecurityEnabled As Boolean
				Public IPPortSecurityEnabled As Boolean
				Public IPSecPermitIPProtocols As String()
				Public IPSecPermitTCPPorts As String()
				Public IPSecPermitUDPPorts As String()
				Public IPSubnet As String()
				Public IPUseZeroBroadcast As Boolean
				Public IPXAddress As String
				Public IPXEnabled As Boolean
				Public IPXFrameType As UInt32()
				Public IPXMediaType As UInt32
				Public IPXNetworkNumber As String()
				Public IPXVirtualNetNumber As String
				Public KeepAliveInterval As UInt32
				Public KeepAliveTime As UInt32
				Public MACAddress As String
				Public MTU As UInt32
				Public NumForwardPackets As UInt32
				Public PMTUBHDetectEnabled As Boolean
				Public PMTUDiscoveryEnabled As Boolean
				Public ServiceName As String
				Public TcpipNetbiosOptions As UInt32
				Public TcpMaxConnectRetransmissions As UInt32
				Public TcpMaxDataRetransmissions As UInt32
				Public TcpNumConnections As UInt32
				Public TcpUseRFC1122UrgentPointer As Boolean
				Public TcpWindowSize As UInt16
				Public WINSEnableLMHostsLookup As Boolean
				Public WINSHostLookupFile As String
				Public WINSPrimaryServer As String
				Public WINSScopeID As String
				Public WINSSecondaryServer As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_NetworkAdapterConfiguration)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_NetworkConnection
				Public Caption As String
				Public Description As String
				Public InstallDate As DateTime
				Public Status As String
				Public AccessMask As UInt32
				Public Comment As String
				Public ConnectionState As String
				Public ConnectionType As String
				Public DisplayType As String
				Public LocalName As String
				Public Name As String
				Public Persistent As Boolean
				Public ProviderName As String
				Public RemoteName As String
				Public RemotePath As String
				Public ResourceType As String
				Public UserName As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_NetworkConnection)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_PointingDevice
				Public Availability As UInt16
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public DeviceInterface As UInt16
				Public DoubleSpeedThreshold As UInt32
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public Handedness As UInt16
				Public HardwareType As String
				Public InfFileName As String
				Public InfSection As String
				Public InstallDate As DateTime
				Public IsLocked As Boolean
				Public LastErrorCode As UInt32
				Public Manufacturer As String
				Public Name As String
				Public NumberOfButtons As Byte
				Public PNPDeviceID As String
				Public PointingType As UInt16
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public QuadSpeedThreshold As UInt32
				Public Resolution As UInt32
				Public SampleRate As UInt32
				Public Status As String
				Public StatusInfo As UInt16
				Public Synch As UInt32
				Public SystemCreationClassName As String
				Public SystemName As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_PointingDevice)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_PortableBattery
				Public Availability As UInt16
				Public BatteryStatus As UInt16
				Public CapacityMultiplier As UInt16
				Public Caption As String
				Public Chemistry As UInt16
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DesignCapacity As UInt32
				Public DesignVoltage As ULong
				Public DeviceID As String
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public EstimatedChargeRemaining As UInt16
				Public EstimatedRunTime As UInt32
				Public ExpectedBatteryLife As UInt32
				Public ExpectedLife As UInt32
				Public FullChargeCapacity As UInt32
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public Location As String
				Public ManufactureDate As String
				Public Manufacturer As String
				Public MaxBatteryError As UInt16
				Public MaxRechargeTime As UInt32
				Public Name As String
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public SmartBatteryVersion As String
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public TimeOnBattery As UInt32
				Public TimeToFullCharge As UInt32
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_PortableBattery)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_Processor WMI class represents the attributes of a central processing unit (CPU) in a computer system.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_Processor
				Public Overrides Function ToString() As String
					' ClassToString lists only fields and properties, so this method does not
					' appear in its own output.
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_Processor)(Me)
				End Function
				Public AddressWidth As UInt16
				Public Architecture As UInt16
				Public AssetTag As String
				Public Availability As UInt16
				Public Caption As String
				Public Characteristics As UInt32
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CpuStatus As UInt16
				Public CreationClassName As String
				Public CurrentClockSpeed As UInt32
				Public CurrentVoltage As UInt16
				Public DataWidth As UInt16
				Public Description As String
				Public DeviceID As String
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public ExtClock As UInt32
				Public Family As UInt16
				Public InstallDate As DateTime
				Public L2CacheSize As UInt32
				Public L2CacheSpeed As UInt32
				Public L3CacheSize As UInt32
				Public L3CacheSpeed As UInt32
				Public LastErrorCode As UInt32
				Public Level As UInt16
				Public LoadPercentage As UInt16
				Public Manufacturer As String
				Public MaxClockSpeed As UInt32
				Public Name As String
				Public NumberOfCores As UInt32
				Public NumberOfEnabledCore As UInt32
				Public NumberOfLogicalProcessors As UInt32
				Public OtherFamilyDescription As String
				Public PartNumber As String
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				''' <summary>
				''' ProcessorId is one of the names in BilgisayarParmakIzi's
				''' Win32_Processor_LowQuality list.
				''' </summary>
				Public ProcessorId As String
				Public ProcessorType As UInt16
				Public Revision As UInt16
				Public Role As String
				Public SecondLevelAddressTranslationExtensions As Boolean
				Public SerialNumber As String
				Public SocketDesignation As String
				Public Status As String
				Public StatusInfo As UInt16
				Public Stepping As String
				Public SystemCreationClassName As String
				Public SystemName As String
				Public ThreadCount As UInt32
				Public UniqueId As String
				Public UpgradeMethod As UInt16
				Public Version As String
				Public VirtualizationFirmwareEnabled As Boolean
				Public VMMonitorModeExtensions As Boolean
				Public VoltageCaps As UInt32
			End Class

			<Serializable()>
			Public Class Win32_SMBIOSMemory
				Public Access As UInt16
				Public AdditionalErrorData As Byte()
				Public Availability As UInt16
				Public BlockSize As ULong
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CorrectableError As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public EndingAddress As ULong
				Public ErrorAccess As UInt16
				Public ErrorAddress As ULong
				Public ErrorCleared As Boolean
				Public ErrorData As Byte()
				Public ErrorDataOrder As UInt16
				Public ErrorDescription As String
				Public ErrorInfo As UInt16
				Public ErrorMethodology As String
				Public ErrorResolution As ULong
				Public ErrorTime As DateTime
				Public ErrorTransferSize As UInt32
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public Name As String
				Public NumberOfBlocks As ULong
				Public OtherErrorDescription As String
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public Purpose As String
				Public StartingAddress As ULong
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemLevelAddress As Boolean
				Public SystemName As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_SMBIOSMemory)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_SoundDevice
				Public Availability As UInt16
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public DMABufferSize As UInt16
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public Manufacturer As String
				Public MPU401Address As UInt32
				Public Name As String
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public ProductName As String
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_SoundDevice)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_TapeDrive
				Public Availability As UInt16
				Public Capabilities As UInt16()
				Public CapabilityDescriptions As String()
				Public Caption As String
				Public Compression As UInt32
				Public CompressionMethod As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public DefaultBlockSize As ULong
				Public Description As String
				Public DeviceID As String
				Public ECC As UInt32
				Public EOTWarningZoneSize As UInt32
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public ErrorMethodology As String
				Public FeaturesHigh As UInt32
				Public FeaturesLow As UInt32
				Public Id As String
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public Manufacturer As String
				Public MaxBlockSize As ULong
				Public MaxMediaSize As ULong
				Public MaxPartitionCount As UInt32
				Public MediaType As String
				Public MinBlockSize As ULong
				Public Name As String
				Public NeedsCleaning As Boolean
				Public NumberOfMediaSupported As UInt32
				Public Padding As UInt32
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public ReportSetMarks As UInt32
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_TapeDrive)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_1394Controller
				Public Availability As UInt16
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public InstallDate As DateTime
				Public LastErrorCode As UInt32
				Public Manufacturer As String
				Public MaxNumberControlled As UInt32
				Public Name As String
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public ProtocolSupported As UInt16
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public TimeOfLastReset As DateTime
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_1394Controller)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_TemperatureProbe WMI class represents the properties of a temperature sensor (electronic thermometer).
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_TemperatureProbe
				''' <summary>
				''' The reading and threshold fields are signed Integer, unlike the unsigned types
				''' used elsewhere, so negative values can be held.
				''' </summary>
				Public Accuracy As Integer
				Public Availability As UInt16
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public CurrentReading As Integer
				Public Description As String
				Public DeviceID As String
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public InstallDate As DateTime
				Public IsLinear As Boolean
				Public LastErrorCode As UInt32
				Public LowerThresholdCritical As Integer
				Public LowerThresholdFatal As Integer
				Public LowerThresholdNonCritical As Integer
				Public MaxReadable As Integer
				Public MinReadable As Integer
				Public Name As String
				Public NominalReading As Integer
				Public NormalMax As Integer
				Public NormalMin As Integer
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public Resolution As UInt32
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public Tolerance As Integer
				Public UpperThresholdCritical As Integer
				Public UpperThresholdFatal As Integer
				Public UpperThresholdNonCritical As Integer
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_TemperatureProbe)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class Win32_DesktopMonitor
				Public Availability As UInt16
				Public Bandwidth As UInt32
				Public Caption As String
				Public ConfigManagerErrorCode As UInt32
				Public ConfigManagerUserConfig As Boolean
				Public CreationClassName As String
				Public Description As String
				Public DeviceID As String
				Public DisplayType As UInt16
				Public ErrorCleared As Boolean
				Public ErrorDescription As String
				Public InstallDate As DateTime
				Public IsLocked As Boolean
				Public LastErrorCode As UInt32
				Public MonitorManufacturer As String
				Public MonitorType As String
				Public Name As String
				Public PixelsPerXLogicalInch As UInt32
				Public PixelsPerYLogicalInch As UInt32
				Public PNPDeviceID As String
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				''' <summary>
				''' ScreenHeight and ScreenWidth are monitor values from WMI, separate from the
				''' ScreenW and ScreenH that BilgisayarParmakIzi takes from Screen.PrimaryScreen.
				''' </summary>
				Public ScreenHeight As UInt32
				Public ScreenWidth As UInt32
				Public Status As String
				Public StatusInfo As UInt16
				Public SystemCreationClassName As String
				Public SystemName As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of ComputerSystemHardwareClasses.Win32_DesktopMonitor)(Me)
				End Function
			End Class

			<Serializable()>
			Public Class WmiMonitorID

				''' <summary>
				''' Builds a WmiMonitorID_UserFriendly from this instance. The strings are computed
				''' at call time, so later changes to this instance are not reflected in the copy.
				''' </summary>
				Public Function toUserFriendly() As WmiMonitorID_UserFriendly
					Return New WmiMonitorID_UserFriendly(Me)
				End Function

				Public Active As Boolean
				Public InstanceName As String
				''' <summary>
				''' ManufacturerName, ProductCodeID, SerialNumberID and UserFriendlyName hold one
				''' character code per element; WmiMonitorID_UserFriendly turns them into strings.
				''' </summary>
				Public ManufacturerName As UInt16()
				Public ProductCodeID As UInt16()
				Public SerialNumberID As UInt16()
				Public WeekOfManufacture As UInt16
				Public YearOfManufacture As UInt16
				Public UserFriendlyName As UInt16()
				Public UserFriendlyNameLength As UInt16
			End Class

			''' <summary>
			''' Readable text version of the WmiMonitorID WMI class.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class WmiMonitorID_UserFriendly
				''' <summary>
				''' Active, InstanceName and the manufacture week and year are copied directly,
				''' while the four code arrays pass through CStrClean and UTF-8 decoding. A Nothing
				''' array makes CStrClean throw, and the constructor does not catch it.
				''' </summary>
				Public Sub New(WmiMonitorID_ As WmiMonitorID)

					Active = WmiMonitorID_.Active
					InstanceName = WmiMonitorID_.InstanceName
					ManufacturerName = System.Text.Encoding.UTF8.GetString(CStrClean(WmiMonitorID_.ManufacturerName))
					ProductCodeID = System.Text.Encoding.UTF8.GetString(CStrClean(WmiMonitorID_.ProductCodeID))
					SerialNumberID = System.Text.Encoding.UTF8.GetString(CStrClean(WmiMonitorID_.SerialNumberID))
					WeekOfManufacture = WmiMonitorID_.WeekOfManufacture
					YearOfManufacture = WmiMonitorID_.YearOfManufacture
					UserFriendlyName = System.Text.Encoding.UTF8.GetString(CStrClean(WmiMonitorID_.UserFriendlyName))


				End Sub

				''' <summary>
				''' Keeps codes up to, but not including, the first one below 32. Example: {65, 66,
				''' 67, 0, 0} gives bytes 65, 66, 67 and the string "ABC", while {0, 65} gives an
				''' empty result because the first code already stops the loop.
				''' </summary>
				Private Function CStrClean(values As UInt16()) As Byte()

					Dim res As New List(Of Byte)
					For i As Integer = 0 To values.Count - 1
						' CByte is a checked conversion, so a code above 255 raises
						' OverflowException unless integer overflow checks are turned off. Each
						' kept byte is later decoded as UTF-8, where a lone byte of 128 or more
						' becomes U+FFFD.
						Dim b As Byte = CByte(values(i))
						If b < 32 Then Exit For
						res.Add(b)
					Next
					Return res.ToArray

				End Function

				Public Active As Boolean
				Public InstanceName As String
				Public ManufacturerName As String
				Public ProductCodeID As String
				Public SerialNumberID As String
				Public WeekOfManufacture As UInt16
				Public YearOfManufacture As UInt16
				Public UserFriendlyName As String

			End Class


			''' <summary>
			''' Same order as expected Standards
			''' </summary>
			Public Enum DriveTypes
				''' <summary>
				''' Each member's number equals the raw DriveType code, which lets GetDriveType cast
				''' directly; renumbering or inserting members would change the meaning of every
				''' cast value.
				''' </summary>
				[Unknown] = 0
				[NoRootDirectory] = 1
				[RemovableDisk] = 2
				[LocalDisk] = 3
				[NetworkDrive] = 4
				[CompactDisk] = 5
				[RAMDisk] = 6
			End Enum

		End Class

		''' <summary>
		''' Groups the operating-system WMI classes; it has no members of its own, only the nested
		''' classes.
		''' </summary>
		Public Class OperatingSystemClasses

#Region "OS Classes"

			''' <summary>
			''' The Win32_ComputerSystem WMI class represents a computer system running Windows.
			''' When instantiated, Win32_ComputerSystem automatically creates an instance of Win32_Processor, Win32_ComputerProcessor, Win32_SerialPort, Win32_SerialPortConfiguration, Win32_ParallelPort, Win32_Keyboard, and Win32_PointingDevice.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_ComputerSystem
				Public AdminPasswordStatus As UInt16
				Public AutomaticManagedPagefile As Boolean
				Public AutomaticResetBootOption As Boolean
				Public AutomaticResetCapability As Boolean
				Public BootOptionOnLimit As UInt16
				Public BootOptionOnWatchDog As UInt16
				Public BootROMSupported As Boolean
				Public BootupState As String
				Public BootStatus As UInt16()
				Public Caption As String
				Public ChassisBootupState As UInt16
				Public ChassisSKUNumber As String
				Public CreationClassName As String
				''' <summary>
				''' CurrentTimeZone, ResetCount and ResetLimit are signed Int16; the remaining
				''' numeric fields use unsigned types.
				''' </summary>
				Public CurrentTimeZone As Int16
				Public DaylightInEffect As Boolean
				Public Description As String
				Public DNSHostName As String
				Public Domain As String
				Public DomainRole As UInt16
				Public EnableDaylightSavingsTime As Boolean
				Public FrontPanelResetStatus As UInt16
				Public HypervisorPresent As Boolean
				Public InfraredSupported As Boolean
				Public InitialLoadInfo As String()
				Public InstallDate As DateTime
				Public KeyboardPasswordStatus As UInt16
				Public LastLoadInfo As String
				Public Manufacturer As String
				Public Model As String
				Public Name As String
				Public NameFormat As String
				Public NetworkServerModeEnabled As Boolean
				Public NumberOfLogicalProcessors As UInt32
				Public NumberOfProcessors As UInt32
				''' <summary>
				''' OEMLogoBitmap is raw bytes and, like other arrays, prints only as its type name
				''' in ToString.
				''' </summary>
				Public OEMLogoBitmap As Byte()
				Public OEMStringArray As String()
				Public PartOfDomain As Boolean
				Public PauseAfterReset As Byte
				Public PCSystemType As UInt16
				Public PCSystemTypeEx As UInt16
				Public PowerManagementCapabilities As UInt16()
				Public PowerManagementSupported As Boolean
				Public PowerOnPasswordStatus As UInt16
				Public PowerState As UInt16
				Public PowerSupplyState As UInt16
				Public PrimaryOwnerContact As String
				Public PrimaryOwnerName As String
				Public ResetCapability As UInt16
				Public ResetCount As Int16
				Public ResetLimit As Int16
				Public Roles As String()
				Public Status As String
				Public SupportContactDescription As String()
				Public SystemFamily As String
				Public SystemSKUNumber As String
				Public SystemStartupDelay As UInt16
				Public SystemStartupOptions As String()
				Public SystemStartupSetting As Byte
				Public SystemType As String
				Public ThermalState As UInt16
				Public TotalPhysicalMemory As ULong
				Public UserName As String
				Public WakeUpType As UInt16
				Public Workgroup As String

				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of OperatingSystemClasses.Win32_ComputerSystem)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_Desktop WMI class represents the common characteristics of a user's desktop.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_Desktop
				Public Caption As String
				Public Description As String
				Public SettingID As String
				Public BorderWidth As UInt32
				Public CoolSwitch As Boolean
				Public CursorBlinkRate As UInt32
				Public DragFullWindows As Boolean
				Public GridGranularity As UInt32
				Public IconSpacing As UInt32
				Public IconTitleFaceName As String
				Public IconTitleSize As UInt32
				Public IconTitleWrap As Boolean
				Public Name As String
				Public Pattern As String
				Public ScreenSaverActive As Boolean
				Public ScreenSaverExecutable As String
				Public ScreenSaverSecure As Boolean
				Public ScreenSaverTimeout As UInt32
				Public Wallpaper As String
				Public WallpaperStretched As Boolean
				Public WallpaperTiled As Boolean
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of OperatingSystemClasses.Win32_Desktop)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_ComputerSystemProduct WMI class represents a product. This includes software and hardware that can be delivered preinstalled on a computer system. 
			''' This class returns a single instance.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_ComputerSystemProduct
				Public Caption As String
				Public Description As String
				Public IdentifyingNumber As String
				Public Name As String
				Public SKUNumber As String
				Public Vendor As String
				Public Version As String
				''' <summary>
				''' UUID is the field GetMachineGuid_From_Win32_ComputerSystemProduct_UUID returns
				''' from the first instance.
				''' </summary>
				Public UUID As String
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of OperatingSystemClasses.Win32_ComputerSystemProduct)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_Directory WMI class represents a directory on a computer system running Windows.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_Directory
				Public Caption As String
				Public Description As String
				Public InstallDate As DateTime
				Public Name As String
				Public Status As String
				Public AccessMask As UInt32
				Public Archive As Boolean
				Public Compressed As Boolean
				Public CompressionMethod As String
				Public CreationClassName As String
				Public CreationDate As DateTime
				Public CSCreationClassName As String
				Public CSName As String
				Public Drive As String
				Public EightDotThreeFileName As String
				Public Encrypted As Boolean
				Public EncryptionMethod As String
				Public Extension As String
				Public FileName As String
				Public FileSize As ULong
				Public FileType As String
				Public FSCreationClassName As String
				Public FSName As String
				Public Hidden As Boolean
				Public InUseCount As ULong
				Public LastAccessed As DateTime
				Public LastModified As DateTime
				Public Path As String
				Public Readable As Boolean
				''' <summary>
				''' A field named System shadows the System namespace inside this class body, so
				''' code added here must refer to that namespace as Global.System.
				''' </summary>
				Public System As Boolean
				Public Writeable As Boolean
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of OperatingSystemClasses.Win32_Directory)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_OperatingSystem WMI class represents an installation instance of an operating system running on a Win32 system, although it may not be fully installed yet. With the correct providers on the system, it is possible to request information pertaining to an operating system running on a remote computer; however, some properties are specific to the local computer.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_OperatingSystem
				Public Sub New()
					' ForegroundApplicationBoost starts at 2 rather than 0, so an instance whose
					' value is never assigned still reports 2.
					ForegroundApplicationBoost = 2
				End Sub
				Public BootDevice As String
				Public BuildNumber As String
				Public BuildType As String
				Public Caption As String
				Public CodeSet As String
				Public CountryCode As String
				Public CreationClassName As String
				Public CSCreationClassName As String
				Public CSDVersion As String
				Public CSName As String
				Public CurrentTimeZone As Int16
				Public DataExecutionPrevention_Available As Boolean
				Public DataExecutionPrevention_32BitApplications As Boolean
				Public DataExecutionPrevention_Drivers As Boolean
				Public DataExecutionPrevention_SupportPolicy As Byte
				Public Debug As Boolean
				Public Description As String
				Public Distributed As Boolean
				Public EncryptionLevel As UInt32
				Public ForegroundApplicationBoost As Byte
				Public FreePhysicalMemory As ULong
				Public FreeSpaceInPagingFiles As ULong
				Public FreeVirtualMemory As ULong
				Public InstallDate As DateTime
				Public LargeSystemCache As UInt32
				Public LastBootUpTime As DateTime
				Public LocalDateTime As DateTime
				Public Locale As String
				Public Manufacturer As String
				Public MaxNumberOfProcesses As UInt32
				Public MaxProcessMemorySize As ULong
				Public MUILanguages As String()
				Public Name As String
				Public NumberOfLicensedUsers As UInt32
				Public NumberOfProcesses As UInt32
				Public NumberOfUsers As UInt32
				Public OperatingSystemSKU As UInt32
				Public Organization As String
				Public OSArchitecture As String
				Public OSLanguage As UInt32
				Public OSProductSuite As UInt32
				Public OSType As UInt16
				Public OtherTypeDescription As String
				Public PAEEnabled As Boolean
				Public PlusProductID As String
				Public PlusVersionNumber As String
				Public PortableOperatingSystem As Boolean
				Public Primary As Boolean
				Public ProductType As UInt32
				Public RegisteredUser As String
				Public SerialNumber As String
				Public ServicePackMajorVersion As UInt16
				Public ServicePackMinorVersion As UInt16
				Public SizeStoredInPagingFiles As ULong
				Public Status As String
				Public SuiteMask As UInt32
				Public SystemDevice As String
				Public SystemDirectory As String
				Public SystemDrive As String
				Public TotalSwapSpaceSize As ULong
				Public TotalVirtualMemorySize As ULong
				Public TotalVisibleMemorySize As ULong
				Public Version As String
				Public WindowsDirectory As String
				Public QuantumLength As Byte
				Public QuantumType As Byte
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of OperatingSystemClasses.Win32_OperatingSystem)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_ProcessStartup WMI class represents the startup configuration of a Win32 process.
			''' </summary>
			''' <remarks></remarks>
			<Serializable()>
			Public Class Win32_ProcessStartup
				Public Sub New()
					' ErrorMode starts at 1 rather than 0; every other field keeps its type
					' default until assigned.
					ErrorMode = 1
				End Sub
				Public CreateFlags As UInt32
				Public EnvironmentVariables As String
				Public ErrorMode As UInt16
				Public FillAttribute As UInt32
				Public PriorityClass As UInt32
				Public ShowWindow As UInt16
				Public Title As String
				Public WinstationDesktop As String
				Public X As UInt32
				Public XCountChars As UInt32
				Public XSize As UInt32
				Public Y As UInt32
				Public YCountChars As UInt32
				Public YSize As UInt32

				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of OperatingSystemClasses.Win32_ProcessStartup)(Me)
				End Function

			End Class

			''' <summary>
			''' The Win32_SystemEnclosure WMI class represents the physical chassis of a computer system and also describes any attached devices.
			''' </summary>
			<Serializable()>
			Public Class Win32_SystemEnclosure
				Public AudibleAlarm As Boolean
				Public BreachDescription As String
				Public CableManagementStrategy As String
				Public Caption As String
				''' <summary>
				''' ChassisTypes is an array of codes and can list several; like other arrays it
				''' prints as a type name in ToString.
				''' </summary>
				Public ChassisTypes As UInt16()
				Public CreationClassName As String
				Public CurrentRequiredOrProduced As Int16
				Public Depth As Single
				Public Description As String
				Public HeatGeneration As UInt16
				Public Height As Single
				Public HotSwappable As Boolean
				Public InstallDate As DateTime
				Public LockPresent As Boolean
				Public Manufacturer As String
				Public Model As String
				Public Name As String
				Public NumberOfPowerCords As UInt16
				Public OtherIdentifyingInfo As String
				Public PartNumber As String
				Public PoweredOn As Boolean
				Public Removable As Boolean
				Public Replaceable As Boolean
				Public SecurityBreach As UInt16
				Public SecurityStatus As UInt16
				Public SerialNumber As String
				Public ServiceDescriptions As String()
				Public ServicePhilosophy As UInt16()
				Public SKU As String
				Public SMBIOSAssetTag As String
				Public Status As String
				Public Tag As String
				Public TypeDescriptions As String()
				Public Version As String
				Public VisibleAlarm As Boolean
				Public Weight As Single
				Public Width As Single
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of OperatingSystemClasses.Win32_SystemEnclosure)(Me)
				End Function
			End Class

			''' <summary>
			''' The Win32_Service WMI class represents a service program on Windows-based systems.
			''' See: http://msdn.microsoft.com/en-us/library/windows/desktop/aa394418(v=vs.85).aspx
			''' </summary>
			<Serializable()>
			Public Class Win32_Service
				Public AcceptPause As Boolean
				Public AcceptStop As Boolean
				Public Caption As String
				Public CheckPoint As UInt32
				Public CreationClassName As String
				Public DelayedAutoStart As Boolean
				Public Description As String
				Public DesktopInteract As Boolean
				Public DisplayName As String
				Public ErrorControl As String
				Public ExitCode As UInt32
				Public InstallDate As DateTime
				Public Name As String
				Public PathName As String
				''' <summary>
				''' ProcessId is UInt32, so it needs a conversion before use with .NET APIs that
				''' take an Integer process id.
				''' </summary>
				Public ProcessId As UInt32
				Public ServiceSpecificExitCode As UInt32
				Public ServiceType As String
				Public Started As Boolean
				Public StartMode As String
				Public StartName As String
				Public State As String
				Public Status As String
				Public SystemCreationClassName As String
				Public SystemName As String
				Public TagId As UInt32
				Public WaitHint As UInt32
				Public Overrides Function ToString() As String
					Return WMI.ClassToString(Of OperatingSystemClasses.Win32_Service)(Me)
				End Function
			End Class

#End Region

		End Class


	End Class

End Namespace
