' Holds the shared state of the main window for a telemetry display built on the iRSDKSharp
' iRacing SDK. Public fields carry race, timing, engine, temperature, damage, tyre and fuel
' values, most paired with a string field of the same name prefixed with s, plus one integer
' offset_ field per metric. Every field is public and starts at its type's default (False, 0, 0.0
' or Nothing), so any read before assignment returns that default. The only behaviour is Dispose,
' which releases the form's components and then hands off to the base Form.
Imports System
Imports System.Threading.Thread
Imports System.IO.MemoryMappedFiles
Imports System.Threading
Imports iRSDKSharp.iRacingSDK



Partial Public Class MainForm
	Inherits Form

	''' <summary>
	''' Player and session fields are plain values with no validation, so a slot, position or lap of
	''' 0 is indistinguishable from never having been set.
	''' </summary>
	Public PlayerActive As Boolean
	Public IsPlayer As Boolean
	Public sName As String
	Public NumVehicles As Integer

	Public PlayerSlot As Integer
	Public RacePosition As Integer
	Public CurrentLap As Integer
	Public ComVolante As String
	Public ComTacometro As String
	Public ComTFT As String
	Public SharedMapAlreadyOpen As Boolean

	Public SplitTimeNeg As Boolean

	Public sMapName As String
	Public LapsInEvent As Integer
	Public BestLapTime As Single
	Public nBestLapTime As Integer

	''' <summary>
	''' A timing value can appear as up to three separate fields: a Single, an Integer with an n
	''' prefix and a String with an s prefix. They are independent, so setting one never updates the
	''' others.
	''' </summary>
	Public CurrentTime As Single
	Public sCurrentTime As String
	Public nCurrentTime As Integer
	Public TimeRemaining As Single
	Public sTimeRemaining As String
	Public CurrentS1 As Single
	Public CurrentS2 As Single
	Public CurrentS3 As Single
	Public nCurrentS1 As Integer
	Public nCurrentS2 As Integer
	Public nCurrentS3 As Integer
	Public nCurrentSector As Integer
	Public sCurrentS1 As String
	Public sCurrentS2 As String
	Public sCurrentS3 As String

	Public FastestS1 As Single
	Public FastestS2 As Single
	Public FastestS3 As Single
	Public sFastestS1 As String
	Public sFastestS2 As String
	Public sFastestS3 As String

	Public LastLapTime As Single
	Public nLastLapTime As Integer
	Public sLastLapTime As String
	''' <summary>
	''' The Orig and Comp string variants are further independent copies alongside sLastLapTime and
	''' get no value from it.
	''' </summary>
	Public sLastLapTimeOrig As String
	Public sLastLapTimeComp As String

	Public SplitTime As Single
    Public SplitTimeAhead As Single
    Public SplitTimeBehind As Single
	Public OilTempCelsius As Single
	Public WaterTempCelsius As Single
	Public fuellevel As Single
	Public fuelcapacity As Single

	Public LastLap As Integer
	Public FuelPit As Integer
	Public PitLed As Integer

	Public sSplitTime As String
	Public sSplitTimeComp As String
	Public sBestLapTimeComp As String
	Public sBestLapTime As String
    Public sSplitTimeAhead As String
    Public sSplitTimeBehind As String
    Public sSplitTimeAheadComp As String
    Public sSplitTimeBehindComp As String
	Public sOilTempCelsius As String
	Public sWaterTempCelsius As String
	Public sfuellevel As String
	Public sfuelcapacity As String


	''' <summary>
	''' Engine and drivetrain readings follow the same raw-value plus s-prefixed string pairing.
	''' PorcentRev is an Integer, so any percentage stored there holds no fractional part.
	''' </summary>
	Public velocidad As Single
	Public sVelocidad As String
	Public marcha As Integer
	Public ViewedParticipant As Integer
	Public NumGears As Integer
	Public sMarcha As String
	Public revoluciones As Single
	Public maxrevoluciones As Single
	Public PorcentRev As Integer
	Public sRevoluciones As String
	Public sMaxRevoluciones As String
	Public AntiLockActive As Boolean
	Public BoostAmount As Single
	Public OdometerKM As Single
	Public TyreTempFL As Single
	Public TyreTempFR As Single
	Public TyreTempRL As Single
	Public TyreTempRR As Single
	Public sTyreTempFL As String
	Public sTyreTempFR As String
	Public sTyreTempRL As String
	Public sTyreTempRR As String

	Public BrakeTempFL As Single
	Public BrakeTempFR As Single
	Public BrakeTempRL As Single
	Public BrakeTempRR As Single
	Public sBrakeTempFL As String
	Public sBrakeTempFR As String
	Public sBrakeTempRL As String
	Public sBrakeTempRR As String


	Public AmbientTemp As Single
	Public sAmbientTemp As String
	Public TrackTemp As Single
	Public sTrackTemp As String

	Public SuspDamageFL As Single
	Public SuspDamageFR As Single
	Public SuspDamageRL As Single
	Public SuspDamageRR As Single
	Public sSuspDamageFL As String
	Public sSuspDamageFR As String
	Public sSuspDamageRL As String
	Public sSuspDamageRR As String
	Public AeroDamage As Single
	Public sAeroDamage As String
	Public EngineDamage As Single
	Public sEngineDamage As String

	Public BrakeDamageFL As Single
	Public BrakeDamageFR As Single
	Public BrakeDamageRL As Single
	Public BrakeDamageRR As Single
	Public sBrakeDamageFL As String
	Public sBrakeDamageFR As String
	Public sBrakeDamageRL As String
	Public sBrakeDamageRR As String

	Public TyreGripFL As Single
	Public TyreGripFR As Single
	Public TyreGripRL As Single
	Public TyreGripRR As Single
	Public sTyreGripFL As String
	Public sTyreGripFR As String
	Public sTyreGripRL As String
	Public sTyreGripRR As String

	Public FuelLastLap As Single
	Public LastFuelLevel As Single
	Public LastLastLapTime As Single
	Public sFuelLastLap As String
	Public fuellevelorig As Single
	Public FuelForLaps As Single
	Public sFuelForLaps As String

	Public TyrePresFL As Single
	Public TyrePresFR As Single
	Public TyrePresRL As Single
	Public TyrePresRR As Single
	Public sTyrePresFL As String
	Public sTyrePresFR As String
	Public sTyrePresRL As String
	Public sTyrePresRR As String
	Public sRacePosition As String
	Public sTestVar As String
	Public TestVar As String

    ''' <summary>
    ''' One Integer per metric, named after the value field it pairs with. All start at 0 until
    ''' assigned.
    ''' </summary>
    Public offset_BestLapTime As Integer
	Public offset_SplitTime As Integer
    Public offset_SplitTimeAhead As Integer
    Public offset_SplitTimeBehind As Integer
    Public offset_OilTempCelsius As Integer
	Public offset_WaterTempCelsius As Integer
	Public offset_fuellevel As Integer
	Public offset_fuelcapacity As Integer
	Public offset_velocidad As Integer
	Public offset_marcha As Integer
	Public offset_NumGears As Integer
	Public offset_revoluciones As Integer
	Public offset_maxrevoluciones As Integer
	Public offset_TyreTempFL As Integer
	Public offset_TyreTempFR As Integer
	Public offset_TyreTempRL As Integer
	Public offset_TyreTempRR As Integer
	Public offset_BrakeTempFL As Integer
	Public offset_BrakeTempFR As Integer
	Public offset_BrakeTempRL As Integer
	Public offset_BrakeTempRR As Integer
	Public offset_AmbientTemp As Integer
	Public offset_TrackTemp As Integer
	Public offset_AeroDamage As Integer
	Public offset_EngineDamage As Integer
	Public offset_SuspDamageFL As Integer
	Public offset_SuspDamageFR As Integer
	Public offset_SuspDamageRL As Integer
	Public offset_SuspDamageRR As Integer
	Public offset_BrakeDamageFL As Integer
	Public offset_BrakeDamageFR As Integer
	Public offset_BrakeDamageRL As Integer
	Public offset_BrakeDamageRR As Integer
	Public offset_TyreGripFL As Integer
	Public offset_TyreGripFR As Integer
	Public offset_TyreGripRL As Integer
	Public offset_TyreGripRR As Integer


    ''' <summary>
    ''' Both logging flags start as False, so logging stays off until something sets them.
    ''' </summary>
    Public LogDebug As Boolean
	Public LogApp As Boolean
    ''' <summary>
    ''' Private and not initialised here, so it is Nothing until assigned, and only code inside this
    ''' class can reach it.
    ''' </summary>
    Private sdk As iRSDKSharp.iRacingSDK

	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' disposing is True when Dispose is called explicitly and False when called from the
		' finalizer. Managed objects are released only in the True case.
		If disposing Then
			' The null check covers a form whose components container was never created.
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		' The base call runs on both paths so Form always releases its own resources. It comes
		' last so the components are gone before the form itself is torn down.
		MyBase.Dispose(disposing)
	End Sub

End Class
