<%@ WebService Class="WELNONO.OM_DepInstLdgr" %>
