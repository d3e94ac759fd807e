' Event data holding one integer channel number, readable and writable through the BusyChannel
' property.
Imports System
Imports System.Web

Public Class ChannelEventArgs
    Inherits System.EventArgs

    Private e_Channel As Integer

    Public Property BusyChannel As Integer
        Get

            Return e_Channel

        End Get
        Set

            e_Channel = value

        End Set

    End Property

End Class
