''' <summary>
''' Holds a success flag that stays False until setOK writes it; OK exposes it read-only through
''' IStatus.
''' </summary>
Public Class Status
   Implements ProFi.Contracts.IStatus

   Private _OK As Boolean = False

   Public ReadOnly Property OK() As Boolean Implements Contracts.IStatus.OK
      Get
         Return _OK
      End Get
   End Property

   Public WriteOnly Property setOK As Boolean
      Set(value As Boolean)
         _OK = value
      End Set
   End Property

End Class
