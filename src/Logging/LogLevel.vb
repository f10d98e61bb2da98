' Defines log severity levels, ordered from TRACE (0) up to EMERGENCY (6).
Namespace Logging
	Friend Enum LogLevel
		TRACE
		DEBUG
		INFO
		NOTICE
		WARNING
		[ERROR]
		EMERGENCY
	End Enum
End Namespace
