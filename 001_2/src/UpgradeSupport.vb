' Holds one DAO database engine shared across the project.
Option Strict Off
Option Explicit On


Module UpgradeSupport
	
	''' <summary>
	''' Created on the module's first access, then reused by every caller.
	''' </summary>
	Friend DAODBEngine_definst As DAO.DBEngine = New DAO.DBEngineClass
End Module
