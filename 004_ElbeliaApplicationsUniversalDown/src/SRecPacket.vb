' Holds one packet's start address and data bytes, limited to a fixed size. AddData refuses data
' that would exceed that size, and Finish pads the rest with FF bytes so the packet ends up
' exactly full.
Option Strict On
Option Explicit On
Imports System.Collections.Generic

Public Class SRecPacket

    Private m_packetSize As Integer
    Private m_address As Integer
    Private m_data As List(Of Byte)

    Public Sub New(Optional ByVal packetSize As Integer = 256)
        ' A packet made this way starts empty at address -1 until Address is set.
        MyClass.New(-1, New Byte() {}, packetSize)
    End Sub

    Public Sub New(ByVal address As Integer, ByVal data() As Byte, Optional ByVal packetSize As Integer = 256)
        m_packetSize = packetSize
        m_address = address
        m_data = New List(Of Byte)
        m_data.AddRange(data)
    End Sub

    Public Property Address() As Integer
        Get
            Return m_address
        End Get
        Set(ByVal Value As Integer)
            m_address = Value
        End Set
    End Property

    Public ReadOnly Property Data() As Byte()
        Get
            ' A new array is built on each call, so changes to it do not reach the packet.
            Return m_data.ToArray
        End Get
    End Property

    Public ReadOnly Property isFull() As Boolean
        Get
            Return m_data.Count = m_packetSize
        End Get
    End Property

    Public Sub AddData(ByRef data() As Byte)
        ' A packet may be filled exactly to packetSize; one byte more throws and leaves the data
        ' unchanged.
        If data.Length + m_data.Count > m_packetSize Then Throw New Exception("Data to big for packet.")
        m_data.AddRange(data)
    End Sub

    Public Sub Finish()
        'nicht volle lücken mit 0xFF auffüllen
        If m_data.Count < m_packetSize Then
            For i As Integer = m_data.Count To m_packetSize - 1
                m_data.Add(&HFF)
            Next
        End If
    End Sub

End Class
