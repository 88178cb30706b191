namespace ExcelAddIn1
{
    public interface IReportDesigner
    {
        /// <summary>
        /// ´ňżŞ±¨±í
        /// <para>·µ»Ř˛ÎĘýŁşEXCEl±ŕşĹ</para>
        /// </summary>
        string OpenReport(string BBID);

        /// <summary>
        /// ĐÂ˝¨±¨±í
        /// <para>·µ»Ř˛ÎĘýŁşEXCEl±ŕşĹ</para>
        /// </summary>
        string NewReport();
       

        /// <summary>
        /// ±Ł´ć±¨±í
        /// <para>·µ»Ř˛ÎĘýŁş</para>
        /// <para>        0 ĐřĽ­łÉą¦</para>
        /// <para>        1 ±¨±íŇ»ÖÖžśĘ˝/³őĘ¶±¨±íÉč˛ĽŁšEXCEl±ŕşĹ»ňÎÄŒţĂű£»</para>
        /// <para>        2 ±¨±íŁ»ŁšÁíŒÇ±Ł´ćŁ©EXCEl±ŕşĹ»ňÎÄŒţĂű.</para>
        /// </summary>
        /// <param name="reportInfo">±¨±íĐĹĎ˘ŁşPXMLŁŹJsonŁŹWordŁŹExcel±ŕşĹ</param>
        string SaveReportInfo(string reportInfo);

        /// <summary>
        /// łőÊŒ»Ż˛ÎĘýŁ¬·ÖÎö±¨±íŁ¬Ęýľݱ¨ĎňÄŁżé×ČÉů
        /// <para>·µ»Ř˛ÎĘýŁł</para>
        /// <para>        0 ÓĐĐ§Ö§łÖ</para>
        /// <para>        1 ÎŢŐâÖ§łÖ</para>
        /// </summary>
        /// <param name="XTID">żň¶ÓÉč˛Ľ Ę±Ńů±ľ˝çĂćąĚ¶¨µÄID</param>
        /// <param name="BBID">Ęýľݿǿż¶ÓÉč˛Ľ Ę±Ńů±ľID</param>
        /// <param name="SevIP">Ę±Ńů±ľ˝Ó¶ÚIP</param>
        /// <param name="Sevices">Ę±Ńů±ľ˝Ó¶ÚŁşSevices</param>
        /// <param name="Port">Ę±Ńů±ľ˝Ó¶ÚŁć¶Ë¿Ú</param>
        /// <param name="FtpIP">Ę±Ńů±ľFTPIP</param>
        /// <param name="FtpUser">Ę±Ńů±ľFTPUSer</param>
        /// <param name="FtpPwd">Ę±Ńů±ľFTPPwd</param>
        /// <param name="Datasource">BS·Ö˝â±¨±ešssŁŹŁ¨XML»ňŐßϊ·¨˛âĘÔ¶Ą¶ËŐŢżÚŁ©</param>
        string InitParameter(string XTID, string BBID, string SevIP, string Sevices, string Port,string FtpIP, string FtpUser, string FtpPwd,string Datasource);
    }
}
