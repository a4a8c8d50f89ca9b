Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
''' <summary>
''' Grants BUILTIN\Users full control of a folder through two rules. The first is set on the folder
''' alone, replacing that account's existing allow rules, and the second is added as inherit-only
''' for subfolders and files. The security is written back only after both changes report success;
''' otherwise it returns False and the folder is left unchanged. The installer calls it on the
''' copied read folder.
''' </summary>
Public Class Utils
	Public Sub New()

	End Sub

	Public Shared Function setFullControlForBuiltinUsers(ByVal path As String) As Boolean
		Dim FSRights As FileSystemRights = FileSystemRights.FullControl
		Dim ntAccount As New NTAccount("BUILTIN", "Users")
		Dim accessRule1 As New FileSystemAccessRule(ntAccount, FSRights, InheritanceFlags.None, _
			PropagationFlags.NoPropagateInherit, AccessControlType.Allow)
		Dim di As New DirectoryInfo(path)
		Dim ds As DirectorySecurity = di.GetAccessControl()
		Dim resultBool As Boolean = False
		ds.ModifyAccessRule(AccessControlModification.Set, accessRule1, resultBool)
		If resultBool = False Then
			Return False
		End If

		Dim INH As InheritanceFlags = InheritanceFlags.ObjectInherit

		INH = InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit
		accessRule1 = New FileSystemAccessRule(ntAccount, FSRights, INH, PropagationFlags.InheritOnly, AccessControlType.Allow)
		resultBool = False
		ds.ModifyAccessRule(AccessControlModification.Add, accessRule1, resultBool)
		If resultBool = False Then
			Return False
		End If

		di.SetAccessControl(ds)


		Return True
	End Function

End Class
