''' <summary>
''' AutoCAD entity türleri
''' </summary>
Public Enum EntityType
    ''' <summary>
    ''' The names follow DXF entity type names. Values run from 0 in declaration order, so inserting
    ''' a member renumbers every later one.
    ''' </summary>
    LINE            ' Çizgi
    CIRCLE          ' Çember
    ARC             ' Yay
    POLYLINE        ' Polyline
    POINT           ' Nokta
    TEXT            ' Yazı
    MTEXT           ' Çok satırlı yazı
    INSERT          ' Blok
    DIMENSION       ' Ölçülendirme
    LWPOLYLINE      ' Hafif polyline
    SPLINE          ' Spline eğri
    ELLIPSE         ' Elips
    RAY             ' Işın
    XLINE           ' Sonsuz çizgi
    LEADER          ' Işaret oku
    HATCH           ' Tarama
    SOLID           ' Dolgu
    TRACE           ' Kırınmış çizgi
    SHAPE           ' Şekil
    VIEWPORT        ' Görünüm penceresi
    IMAGE           ' Resim
    OLEFRAME        ' OLE nesnesi
End Enum
