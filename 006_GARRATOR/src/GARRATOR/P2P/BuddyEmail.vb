Namespace GARRATOR.P2P

  ''' <summary>What the add-friend dialog hands back in its Tag: the e-mail of the peer to ask.</summary>
  Public Class BuddyEmail
    Public Property FriendUser As String
  End Class

End Namespace
