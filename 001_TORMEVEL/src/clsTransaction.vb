Option Strict On
Option Explicit On

Imports System.Data

Public Class clsTransaction
	Implements IDisposable

#Region " Member Variables "

	Protected m_objConnection As IDbConnection
	Protected m_objTransaction As IDbTransaction

#End Region

#Region " Properties "

	Public Property Connection() As IDbConnection
		Get
			Return Me.m_objConnection
		End Get
		Set(ByVal Value As IDbConnection)
			Me.m_objConnection = Value
		End Set
	End Property

	Public Property Transaction() As IDbTransaction
		Get
			Return Me.m_objTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.m_objTransaction = Value
		End Set
	End Property

#End Region

#Region "Class Interface Implementation"
	''' <summary>
	''' Disposal always commits and never rolls back. It then disposes the transaction and
	''' closes the connection, in that order, also when the commit throws.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Try
			' Commit the Transaction
			If (TypeOf Me.m_objTransaction Is SqlClient.SqlTransaction) Then
				CType(Me.m_objTransaction, SqlClient.SqlTransaction).Commit()
			Else
				' Any transaction that is not a SqlTransaction is cast to OracleTransaction.
				' Another provider's type throws InvalidCastException, and a Nothing transaction
				' throws on Commit.
				CType(Me.m_objTransaction, Oracle.DataAccess.Client.OracleTransaction).Commit()
			End If
		Finally
			' Dispose of the Transaction and Close the Connection
			Me.m_objTransaction.Dispose()
			Me.m_objConnection.Close()
		End Try
	End Sub
#End Region

#Region " Saving "
	''' <summary>Saves an object inside this transaction; False when the save fails.</summary>
	Public Function SaveObject(ByVal objDBObj As clsDBObjBase) As Boolean
		Try
			objDBObj.Save(Me)
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function
#End Region

End Class
