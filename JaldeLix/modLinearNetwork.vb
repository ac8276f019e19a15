''' <summary>
''' Types that frmZMap declares fields of (m_lastTile, m_rws_List) and never fills or reads.
''' </summary>
Friend Class Tile
End Class

Module modLinearNetwork
    Friend Class rw
    End Class
End Module
