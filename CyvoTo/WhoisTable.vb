''' <summary>
''' One suffix (without its dot) and the WHOIS host that answers for it.
''' </summary>
Public Class WhoisServer
    ''' <summary>
    ''' The suffix exactly as it appears in the table, lowercase and without a dot, such as "com".
    ''' </summary>
    Public Property _domain As String
    Public Property _WhoisServer As String
End Class
''' <summary>
''' The WHOIS table: "|suffix,server" entries after the default server. DoLib.DomainQ reads the
''' same string.
''' </summary>
Public Class WhoisTable
    ''' <summary>
    ''' Splitting on "|" gives the server with no suffix first, then one "suffix,server" pair with a
    ''' single comma per segment. Suffixes may share a host, as com, net and asia do.
    ''' </summary>
    Public Const Table As String = "whois.centralnic.net|com,whois.crsnic.net|cn,whois.cnnic.net.cn|net,whois.crsnic.net|wang,whois.gtld.knet.cn|club,whois.nic.club|top,whois.nic.top|org,whois.pir.org|edu,whois.educause.net|mil,whois.nic.mil|aero,whois.information.aero|biz,whois.nic.biz|info,whois.afilias.info|mobi,whois.dotmobiregistry.net|museum,whois.museum|name,whois.nic.name|pro,whois.registrypro.pro|travel,whois.nic.travel|ac,whois.nic.ac|ae,whois.aeda.net.ae|af,whois.nic.af|ag,whois.nic.ag|am,whois.nic.am|as,whois.nic.as|at,whois.nic.at|au,whois.ausregistry.net.au|be,whois.dns.be|bg,whois.register.bg|bj,whois.nic.bj|br,whois.nic.br|bz,whois.belizenic.bz|ca,whois.cira.ca|cd,whois.nic.cd|ch,whois.nic.ch|ci,www.nic.ci|ck,whois.nic.ck|cl,whois.nic.cl|cx,whois.nic.cx|cz,whois.nic.cz|de,whois.denic.de|dk,whois.dk-hostmaster.dk|eu,whois.eu|fi,whois.ficora.fi|fj,whois.usp.ac.fj|fo,whois.ripe.net|fr,whois.nic.fr|gd,whois.adamsnames.tc|gg,whois.channelisles.net|gm,whois.ripe.net|gs,whois.nic.gs|hk,whois.hkirc.hk|hu,whois.nic.hu|id,whois.idnic.net.id|ie,whois.domainregistry.ie|il,whois.isoc.org.il|in,whois.registry.in|io,whois.nic.io|ir,whois.nic.ir|is,whois.isnet.is|it,whois.nic.it|je,whois.channelisles.net|jp,whois.jprs.jp|kg,whois.domain.kg|kr,whois.nic.or.kr|kz,whois.nic.kz|la,whois.nic.la|li,whois.nic.li|lk,whois.nic.lk|lt,whois.domreg.lt|lu,whois.dns.lu|lv,whois.nic.lv|mc,whois.ripe.net|my,whois.mynic.net.my|na,whois.na-nic.com.na|nc,whois.nc|nf,whois.nic.nf|nl,whois.domain-registry.nl|no,whois.norid.no|nu,whois.nic.nu|pe,kero.yachay.pe|pl,whois.dns.pl|pm,whois.nic.fr|pt,whois.dns.pt|re,whois.nic.fr|ro,whois.rotld.ro|ru,whois.ripn.net|sa,saudinic.net.sa|sb,whois.nic.net.sb|se,whois.nic-se.se|sg,whois.nic.net.sg|sh,whois.nic.sh|si,whois.arnes.si|sk,whois.sk-nic.sk|sm,whois.ripe.net|st,whois.nic.st|su,whois.ripn.net|tc,whois.adamsnames.tc|tf,whois.nic.tf|th,whois.thnic.net|tl,whois.nic.tl|tm,whois.nic.tm|to,whois.tonic.to|tv,whois.nic.tv|tw,whois.twnic.net|ua,whois.ua|uk,whois.nic.uk|us,whois.nic.us|uz,whois.cctld.uz|va,whois.ripe.net|vc,whois.opensrs.net|ve,whois.nic.ve|vg,whois.adamsnames.tc|wf,whois.nic.wf|ws,whois.samoanic.ws|yt,whois.nic.yt|cc,whois.nic.cc|co,whois.nic.co|me,whois.nic.me|ba,whois.ripe.net|asia,whois.crsnic.net|ge,whois.ripe.net"
    ''' <summary>
    ''' Filled once by New. Being read-only stops the reference from being replaced, but callers can
    ''' still add or remove entries.
    ''' </summary>
    Public ReadOnly Property _WhoisList As New List(Of WhoisServer)
    Public Sub New()
        ' Walks the segments in table order, so the list keeps that order.
        For Each Entry As String In Split(Table, "|")
            Dim Parts() As String = Split(Entry, ",")
            ' Only a segment that splits into exactly two parts (UBound 1) is added. The leading
            ' default server splits into one part (UBound 0), so it is skipped and never appears
            ' in _WhoisList. For example, "jp,whois.jprs.jp" gives _domain "jp" and _WhoisServer
            ' "whois.jprs.jp".
            If UBound(Parts) = 1 Then _WhoisList.Add(New WhoisServer With {._domain = Parts(0), ._WhoisServer = Parts(1)})
        Next
    End Sub
End Class
