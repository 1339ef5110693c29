/*
 * Wraps three SOAP proxies for a remote reporting server (a public report service, a v2 security
 * service and a v2 report service) behind one object that holds the server base URL, user name,
 * password and session token. Most public methods call checkHttps and invoke one remote operation
 * with the stored credentials. Each then either maps the SOAP types into the program's ParamItem,
 * FolderItem or ReportItem classes, or routes the returned bytes through saveFileFromByteArray
 * into a shared temp file that is then copied to the caller's path. Errors are logged and turned
 * into false, empty strings or empty lists; getDataModelUrl and the request-building part of
 * refreshParameters let them through instead. The server and credentials must be set before any
 * call, and userLogin must come before userLogout because the token passes between them.
 */
using System;
using System.Collections.Generic;

namespace FenvoNix
{
    public class BipPublicSC 
    {
        /// <summary>
        /// Each suffix is appended to the server base URL, by the Server setter or the
        /// three-argument constructor, to form one proxy's endpoint: the public report service, the
        /// v2 security service and the v2 report service, in that order.
        /// </summary>
        private const string WSDLSTR = "/services/PublicReportService?wsdl";
        private const string WSDLSTR_SEC = "/services/v2/SecurityService?wsdl";
        private const string WSDLSTR_V2 = "/services/v2/ReportService?wsdl";

        /// <summary>
        /// The proxies are created with the object and get their URLs later; only _pserv is touched
        /// by the proxy setter and by setNTLM.
        /// </summary>
        private FenvoNix.TBWebService.PublicReportServiceService _pserv = new FenvoNix.TBWebService.PublicReportServiceService();
        private FenvoNix.TBWebSecurity.SecurityService _sserv = new FenvoNix.TBWebSecurity.SecurityService();
        private FenvoNix.DorneLia.ReportService _v2serv = new FenvoNix.DorneLia.ReportService();


        /// <summary>
        /// The credentials are not stored in the proxies but passed as arguments on every service
        /// call below, so a change to UserId or Passwd takes effect on the next call.
        /// </summary>
        private string _user = "";
        private string _passwd = "";

        /// <summary>
        /// Kept only so checkHttps can test its scheme; each proxy holds its own full URL.
        /// </summary>
        private string _server = "";

        /// <summary>
        /// Set only by setNTLM and read only by userCheckNTLM.
        /// </summary>
        private bool _isNTLM = false;
        /// <summary>
        /// Session token returned by userLogin and sent by userLogout; it keeps its old value when
        /// login fails and is not cleared by logout.
        /// </summary>
        private string _xdotoken = "";

        public string Server
        {
            get
            {
                return _server;
            }
            // Rebuilds all three endpoint URLs at once, so assigning Server repoints the whole
            // object, including after RecreateSerice.
            set
            {
                _server = value;
                _pserv.Url = _server +WSDLSTR;
                _sserv.Url = _server + WSDLSTR_SEC;
                _v2serv.Url = _server + WSDLSTR_V2;
            }
        }

        public string UserId
        {
            get
            {
                return _user;
            }
            set
            {
                _user = value;
            }
        }
        public string Passwd
        {
            get
            {
                return _passwd;
            }
            set
            {
                _passwd = value;
            }
        }

        /// <summary>
        /// Write-only and applied to the public report proxy alone; security and v2 report calls
        /// are not given this proxy.
        /// </summary>
        public System.Net.WebProxy proxy
        {
            set
            {
                _pserv.Proxy = value;
            }
        }

        /// <summary>
        /// Lets a caller read the token stored by userLogin or put one back before calling
        /// userLogout.
        /// </summary>
        public string xdotoken
        {
            get
            {
                return _xdotoken;
            }
            set
            {
                _xdotoken = value;
            }
        }

        /// <summary>
        /// Leaves every URL unset, so Server, UserId and Passwd need to be assigned before any
        /// service call.
        /// </summary>
        public BipPublicSC()
        {
      
        }

        /// <summary>
        /// Sets the three endpoint URLs and the credentials directly but does not store serverstr
        /// in _server. Server therefore reads as empty, and checkHttps sees no "https" prefix until
        /// the Server setter is used.
        /// </summary>
        public BipPublicSC(string serverstr, string user , string pass)
        {

            _pserv.Url = serverstr  + WSDLSTR;
            _sserv.Url = serverstr + WSDLSTR_SEC;
            _v2serv.Url = serverstr + WSDLSTR_V2;
            _user = user;
            _passwd = pass;
        }

        /// <summary>
        /// Makes the public report proxy authenticate with the process's default Windows
        /// credentials and flags the object so that userCheckNTLM probes the server.
        /// </summary>
        public void setNTLM()
        {
            _pserv.Credentials = System.Net.CredentialCache.DefaultCredentials;
            _isNTLM = true;
        }

        /// <summary>
        /// Replaces all three proxies with new instances, which drops their URLs, web proxy and
        /// NTLM credentials while _isNTLM keeps its value. Server has to be assigned again, and
        /// setNTLM or proxy reapplied, before the next call.
        /// </summary>
        public void RecreateSerice()
        {
            _pserv = new FenvoNix.TBWebService.PublicReportServiceService();
            _sserv = new FenvoNix.TBWebSecurity.SecurityService();
            _v2serv = new FenvoNix.DorneLia.ReportService(); 

        }
        /// <summary>
        /// Writes the bytes to one fixed file, webdata_tmp.txt, in the temp folder and returns its
        /// path. It returns "" on any failure, including a null array whose Length throws. Every
        /// caller shares this file, so each call overwrites the last result; callers test for an
        /// empty path and copy the file elsewhere straight away.
        /// </summary>
        public string saveFileFromByteArray(byte[] pByteArr)
        {
            try
            {
                //WEB에서 받아온 데이터를 파일에 저장한 뒤 그 경로를 리턴.
                TalmeTix.TBPath tp = new TalmeTix.TBPath();
                string outfilepath = tp.getTMPPath() + "\\webdata_tmp.txt";
                if (System.IO.File.Exists(outfilepath))
                {
                    System.IO.File.Delete(outfilepath);
                }
                // The folder is created before the stream is opened because FileStream does not
                // create missing directories.
                if (!System.IO.Directory.Exists(tp.getTMPPath()))
                {
                    System.IO.Directory.CreateDirectory(tp.getTMPPath());
                }
                System.IO.FileStream ofs = new System.IO.FileStream(outfilepath, System.IO.FileMode.Create, System.IO.FileAccess.Write);
                ofs.Write(pByteArr, 0, pByteArr.Length);
                ofs.Close();
                TelvaNia.Logger.log("BipPublicSC saveFileFromByteArray filepath: " + outfilepath);
                return outfilepath;

            }
            catch(Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC saveFileFromByteArray: " + er.Message);
            }
            return "";
        }

        /// <summary>
        /// Concatenates the current millisecond and the current second without padding. At
        /// 10:20:07.045 it gives "45" + "7" = "457", so results range from "00" to "99959" and can
        /// repeat.
        /// </summary>
        public string getRandomNum()
        {
            try
            {
                DateTime dt = DateTime.Now;
                int mi = dt.Millisecond;
                int se = dt.Second;
                return mi.ToString() + se.ToString();
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC getRandomNum: " + er.Message);
                return "";
            }
        }

        /// <summary>
        /// Fetches the report's XDO schema for the configured UI locale through the temp file and
        /// copies it to bv_tmp.txt in the same folder. BV2XML then reads that copy in Load and
        /// writes filepath in create, in that order. Failures are only logged, so the caller cannot
        /// tell whether filepath was written.
        /// </summary>
        public void saveBVfile(string reportpath, string filepath)
        {
            try
            {
                TelvaNia.Logger.log("BipPublicSC saveBVfile filepath: " + filepath);
                TelvaNia.Logger.log("BipPublicSC saveBVfile reportpath: " + reportpath);
                checkHttps();
                TalmeTix.TBProperty tpro = new TalmeTix.TBProperty();
                string locale = tpro.UILocale;
                string tmpfpath = saveFileFromByteArray(_pserv.getXDOSchema(reportpath, locale, _user, _passwd));
                if (tmpfpath.Length > 0)
                {
                    TalmeTix.TBPath tp = new TalmeTix.TBPath();
                    string outfile = tp.getTMPPath() + "\\bv_tmp.txt";
                    // File.Delete does nothing when the file is absent, and the folder exists
                    // because saveFileFromByteArray has just succeeded; Copy with overwrite true
                    // then replaces anything left over.
                    System.IO.File.Delete(outfile);
                    System.IO.File.Copy(tmpfpath, outfile, true);
                    TalmeTix.BV2XML b2x = new TalmeTix.BV2XML(outfile, filepath);
                    b2x.Load();
                    b2x.create();
                }
                return ;
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC saveBVfile: " + er.Message);
                return;
            }
        }

        /// <summary>
        /// Downloads the report's sample data and copies it to filepath; like saveBVfile, it
        /// returns nothing and only logs failures.
        /// </summary>
        public void getReportSampleData(string reportpath, string filepath)
        {
            try
            {
                TelvaNia.Logger.log("BipPublicSC getReportSampleData filepath: " + filepath);
                TelvaNia.Logger.log("BipPublicSC getReportSampleData reportpath: " + reportpath);
                checkHttps();

                string tmpfpath = saveFileFromByteArray(_pserv.getReportSampleData(reportpath,_user,_passwd));
                if (tmpfpath.Length > 0)
                {
                    System.IO.File.Copy(tmpfpath, filepath, true);
                }
                return;
            }
            catch(Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC getReportSampleData: " + er.Message);
                return ;
            }
        }

        /// <summary>
        /// Asks the v2 report service for the report definition and returns its data model URL. It
        /// neither calls checkHttps nor catches, so a service fault or a null definition reaches
        /// the caller.
        /// </summary>
        public string getDataModelUrl(string reportpath)
        {
            FenvoNix.DorneLia.ReportDefinition repdef = _v2serv.getReportDefinition(reportpath, _user, _passwd);
            return repdef.dataModelURL;
        }

        /// <summary>
        /// Runs the report's data model rather than the report itself, passing each ParamItem's LOV
        /// values, and copies the returned bytes to filepath. It returns false when any step
        /// throws, including a null pil or a parameter with a null lovl. True only means the
        /// service answered: if the temp write fails, filepath is left untouched and true is still
        /// returned.
        /// </summary>
        public bool getReportData(string reportpath, string filepath, List<ParamItem> pil)
        {
            try
            {
                TelvaNia.Logger.log("BipPublicSC getReportData filepath: " + filepath);
                TelvaNia.Logger.log("BipPublicSC getReportData reportpath: " + reportpath);
                checkHttps();

                    string dmpath = getDataModelUrl(reportpath);

                    FenvoNix.DorneLia.ReportRequest repquest = new FenvoNix.DorneLia.ReportRequest();
                    FenvoNix.DorneLia.ParamNameValues pnvs = new FenvoNix.DorneLia.ParamNameValues();

                    // The request path is the data model URL looked up above, so reportpath serves
                    // only that lookup and the logs.
                    repquest.reportAbsolutePath = dmpath;

                    // Builds one ParamNameValue per ParamItem in list order. For example, an item
                    // named "REGION" with LOV values "EAST" and "WEST" becomes name "REGION",
                    // values ["EAST","WEST"].
                    FenvoNix.DorneLia.ParamNameValue[] pnvarr = new FenvoNix.DorneLia.ParamNameValue[pil.Count];

                    for (int i = 0; i < pil.Count; i++)
                    {
                        ParamItem pi = pil[i];
                        FenvoNix.DorneLia.ParamNameValue pnv = new FenvoNix.DorneLia.ParamNameValue();
                        pnv.name = pi.name;

                        string[] sarr = new string[pi.lovl.Count];
                        TelvaNia.Logger.log("BipPublicSC getReportData  pi.lovl.Count: " + pi.lovl.Count.ToString());
                        for (int j = 0; j < pi.lovl.Count; j++)
                        {
                            TelvaNia.Logger.log("BipPublicSC getReportData i: " + j.ToString());
                            ParamLovItem pli = pi.lovl[j];
                            sarr[j] = pli.value;
                        }
                        pnv.values = sarr;
                        pnvarr[i] = pnv;
                        TelvaNia.Logger.log("BipPublicSC getReportData h: " + i.ToString());
                        // Reassigns the same array on every pass; with an empty pil the loop never
                        // runs and listOfParamNameValues is never set.
                        pnvs.listOfParamNameValues = pnvarr;
                    }

                    repquest.parameterNameValues = pnvs;



                    repquest.sizeOfDataChunkDownload = -1;

                    // Goes through the v2 proxy, so neither the proxy setter nor setNTLM
                    // credentials apply to this call.
                    FenvoNix.DorneLia.ReportResponse reprep = _v2serv.runDataModel(repquest, _user, _passwd);
                    TelvaNia.Logger.log("BipPublicSC getReportData 14");
                    string tmpfpath = saveFileFromByteArray(reprep.reportBytes);

                    if (tmpfpath.Length > 0)
                    {
                        System.IO.File.Copy(tmpfpath, filepath, true);
                    }
                    return true;
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC getReportData: " + er.Message);
                return false;
            }
        }



        /// <summary>
        /// When the stored server URL begins with lowercase "https", installs a certificate
        /// callback on ServicePointManager. That callback is process-wide and affects every HTTPS
        /// request in the application domain, not just these proxies; it is reassigned on each call
        /// and this class never removes it.
        /// </summary>
        private void checkHttps()
        {
            if (_server.StartsWith("https"))
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback = new
                    System.Net.Security.RemoteCertificateValidationCallback(CertificateValidationC);

            }
        }
        /// <summary>
        /// Accepts a server certificate only when the TLS handshake reported no policy errors such
        /// as a name mismatch or an untrusted chain; any error makes the connection fail.
        /// </summary>
        private static bool CertificateValidationC(   object sender,
            System.Security.Cryptography.X509Certificates.X509Certificate certificate,
            System.Security.Cryptography.X509Certificates.X509Chain chain,   System.Net.Security.SslPolicyErrors sslPolicyErrors)
        {
            return sslPolicyErrors == System.Net.Security.SslPolicyErrors.None;
        }
        /// <summary>
        /// Sends templatedata as a new template of the report, passing ttype before locale;
        /// templatefilename is only logged, not sent. Returns the service's result, or false after
        /// an exception.
        /// </summary>
        public bool uploadNewTemplate(string reportpath, string templatename, string templatefilename, string locale, string ttype , byte[] templatedata)
        {
            try
            {
                checkHttps();
                TelvaNia.Logger.log("BipPublicSC uploadNewTemplate reportpath: " + reportpath);
                TelvaNia.Logger.log("BipPublicSC uploadNewTemplate templatefilename: " + templatefilename);
                TelvaNia.Logger.log("BipPublicSC uploadNewTemplate templatename: " + templatename);
                TelvaNia.Logger.log("BipPublicSC uploadNewTemplate locale: " + locale);
                bool ret = _pserv.uploadTemplateForReport(reportpath, templatename, ttype, locale, templatedata, _user, _passwd);
                return ret;

            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC uploadNewTemplate: " + er.Message);
                return false;
            }

        }
        /// <summary>
        /// Reads the whole file at filepath and replaces the named template's content for that
        /// locale; a missing or locked file throws inside the try and yields false.
        /// </summary>
        public bool updateTemplate(string reportpath, string templatename, string locale, string filepath)
        {
            try
            {
                checkHttps();
                TelvaNia.Logger.log("BipPublicSC upldateTemplate reportpath: " + reportpath);
                TelvaNia.Logger.log("BipPublicSC upldateTemplate templatename: " + templatename);
                TelvaNia.Logger.log("BipPublicSC upldateTemplate locale: " + locale);
                byte[] ba = System.IO.File.ReadAllBytes(filepath);
                bool ret = _pserv.updateTemplateForReport(reportpath, templatename, locale, ba, _user, _passwd);
                return ret;

            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC upldateTemplate: " + er.Message);
                return false;
            }
        }
        /// <summary>
        /// Fetches the template for the given file name and locale and copies it to
        /// templatefilepath. It returns true whenever nothing throws, even if the temp write failed
        /// and nothing was copied.
        /// </summary>
        public bool downloadTemplate(string reportpath, string templatefilename, string templatefilepath, string templatelocale)
        {
            try
            {
                TelvaNia.Logger.log("BipPublicSC downloadTemplate reportpath: " + reportpath);
                TelvaNia.Logger.log("BipPublicSC downloadTemplate templatefilename: " + templatefilename);
                TelvaNia.Logger.log("BipPublicSC downloadTemplate templatefilepath: " + templatefilepath);
                TelvaNia.Logger.log("BipPublicSC downloadTemplate templatelocale: " + templatelocale);
                checkHttps();
                string tmpfpath = saveFileFromByteArray(_pserv.getTemplate(reportpath,templatefilename,templatelocale,_user,_passwd));
                if (tmpfpath.Length > 0)
                {
                    System.IO.File.Copy(tmpfpath, templatefilepath, true);
                }
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC downloadTemplate: " + er.Message);
                return false;
            }
            return true;
        }
        /// <summary>
        /// Asks the public report service whether the stored credentials are valid; a network or
        /// SOAP fault is logged and reported as false, just like rejected credentials.
        /// </summary>
        public bool validateLogin()
        {
            try
            {
                TelvaNia.Logger.log("BipPublicSC validateLogin");
                checkHttps();

                bool ret  = _pserv.validateLogin(_user, _passwd);
                return ret;
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC validateLogin: " + er.Message);
                return false;
            }
        }

        /// <summary>
        /// Uses the security service proxy, whose URL comes from Server but which gets no web proxy
        /// or NTLM credentials; any fault is reported as false.
        /// </summary>
        public bool isReportDeveloper()
        {
            try
            {
                TelvaNia.Logger.log("BipPublicSC isReportDeveloper");
                checkHttps();
                bool ret = _sserv.isReportDeveloper(_user, _passwd);
                TelvaNia.Logger.log("BipPublicSC isReportDeveloper ret: " + ret.ToString());
                return ret;
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC isReportDeveloper: " + er.Message);
                return false;
            }
        }

        /// <summary>
        /// Contacts the server only in NTLM mode, by listing the root folder ""; otherwise it
        /// returns true at once. A failed listing puts the exception message in msg and returns
        /// false. The outer catch handles failures before the probe, returning false and leaving
        /// msg unchanged.
        /// </summary>
        public bool userCheckNTLM(ref string msg)
        {
            try
            {
                TelvaNia.Logger.log("BipPublicSC userCheckNTLM");
                checkHttps();
                if (_isNTLM)
                {

                    try
                    {
                        _pserv.getFolderContents("", _user, _passwd);
                    }
                    catch (Exception er)
                    {
                        TelvaNia.Logger.log("BipPublicSC userCheckNTLM: " + er.Message);
                        msg = er.Message;
                        return false;
                    }
                }
                return true;
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC userCheckNTLM: " + er.Message);
            }
            return false;
        }

        /// <summary>
        /// Stores the service's session token in _xdotoken and returns true; on failure the
        /// previous token stays and false is returned.
        /// </summary>
        public bool userLogin()
        {
            try
            {
                TelvaNia.Logger.log("BipPublicSC userLogin");
                checkHttps();

                _xdotoken = _pserv.login(_user, _passwd);

                return true;
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC userLogin: " + er.Message);
            }
            return false;
        }

        /// <summary>
        /// Ends the session named by _xdotoken and returns the service's answer; the token is kept
        /// afterwards, so a second call sends the same token.
        /// </summary>
        public bool userLogout()
        {

            try
            {
                TelvaNia.Logger.log("BipPublicSC userLogout");
                checkHttps();
                return _pserv.logout(_xdotoken);
            
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC userLogout: " + er.Message);
            }
            return false;

        }

        /// <summary>
        /// Lists a catalog folder, dropping entries whose path ends with ".xma" (case-sensitive).
        /// The list is created before the try, so a failure midway returns the items already added.
        /// For example, if the third entry has a null path, the first two come back and the error
        /// is only logged.
        /// </summary>
        public List<FolderItem> getFolderContents2(string path)
        {
            List<FolderItem> fl = new List<FolderItem>();
            try
            {
                TelvaNia.Logger.log("BipPublicSC getFolderContents2 start ");
                TelvaNia.Logger.log("BipPublicSC getFolderContents2 path: " + path);
                checkHttps();
                FenvoNix.TBWebService.CatalogContents cnt = _pserv.getFolderContents(path,_user,_passwd);
                FenvoNix.TBWebService.ItemData[] idl = cnt.catalogContents;
                foreach (FenvoNix.TBWebService.ItemData id in idl)
                {
                    TelvaNia.Logger.log("BipPublicSC getFolderContents2 id.absolutePath: " + id.absolutePath);
                    if (!id.absolutePath.EndsWith(".xma"))
                    {
                        FolderItem fi = new FolderItem();
                        fi.absolutepath = id.absolutePath;
                        fi.displayname = id.displayName;
                        // lastModified is converted to text here, so callers receive it already
                        // formatted by ToString.
                        fi.lastmodified = id.lastModified.ToString();
                        fi.type = id.type;
                        fl.Add(fi);
                    }
                }
                TelvaNia.Logger.log("BipPublicSC getFolderContents2 end ");
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC getFolderContents2: " + er.Message);
            }
            return fl;
        }
        /// <summary>
        /// Sends the user's current parameter values to getReportParameters and rebuilds the
        /// parameter list from the answer. The request is built outside the try, so a null pil or
        /// lovl throws to the caller, while a service failure returns an empty or partial list.
        /// </summary>
        public List<ParamItem> refreshParameters(string path, List<ParamItem> pil)
        {
            TelvaNia.Logger.log("BipPublicSC refreshParameters path: " + path);
            checkHttps();

        
          
            FenvoNix.TBWebService.ReportRequest repquest = new FenvoNix.TBWebService.ReportRequest();
            repquest.reportAbsolutePath = path;


            FenvoNix.TBWebService.ParamNameValue[] pnvarr = new FenvoNix.TBWebService.ParamNameValue[pil.Count];


            for (int i = 0; i < pil.Count; i++)
            {
                ParamItem pi = pil[i];
                FenvoNix.TBWebService.ParamNameValue pnv = new FenvoNix.TBWebService.ParamNameValue();
                pnv.name = pi.name;

                string[] sarr = new string[pi.lovl.Count];

                for (int j = 0; j < pi.lovl.Count ; j++)
                {
                    ParamLovItem pli = pi.lovl[j];
                    sarr[j] = pli.value;
                }
                pnv.values = sarr;
                pnvarr[i] = pnv;
            }

            // Unlike getReportData, this request goes to the public report service and names the
            // report itself.
            repquest.parameterNameValues = pnvarr;


            List<ParamItem> pl = new List<ParamItem>();
            try
            {
                FenvoNix.TBWebService.ParamNameValues pp = _pserv.getReportParameters(repquest,_user,_passwd);
                foreach (FenvoNix.TBWebService.ParamNameValue pns in pp.listOfParamNameValues)
                {
                    ParamItem pi = new ParamItem();
                    pi.datatype = pns.dataType;
                    pi.dateformat = pns.dateFormatString;
                    pi.datefrom = pns.dateFrom;
                    pi.dateto = pns.dateTo;
                    pi.defaultvalue = pns.defaultValue;
                    pi.label = pns.label;
                    pi.multivaluesallowed = pns.multiValuesAllowed;
                    pi.name = pns.name;
                    pi.uitype = pns.UIType;
                    List<ParamLovItem> pll = new List<ParamLovItem>();
                    try
                    {
                        // Hidden parameters that are not template parameters are skipped; the
                        // continue sits inside the try, so it leaves this item before pl.Add.
                        // getParameters applies the same rule.
                        if (pns.UIType == "Hidden" && !pns.templateParam)
                        {
                            continue;
                        }
                        // Labels and values are paired by index. If lovLabels is null or values is
                        // shorter, the exception is swallowed before pi.lovl is assigned, so the
                        // item is still added with none of the partial pairs.
                        for (int i = 0; i < pns.lovLabels.Length; i++)
                        {
                            ParamLovItem pli = new ParamLovItem();
                            pli.label = pns.lovLabels[i];
                            pli.value = pns.values[i];
                            pll.Add(pli);
                        }
                        pi.lovl = pll;

                    }
                    catch(Exception)
                    {
                    }

                    pl.Add(pi);
                }


            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC getParameters: " + er.Message);
            }
            return pl;
        }

        //리포트의 파라미터 조회
        public List<ParamItem> getParameters(string path)
        {
            // Reads parameter metadata from the report definition, with no current values, and
            // keeps the same visible set as refreshParameters; a failure returns the items
            // gathered so far.
            List<ParamItem> pl = new List<ParamItem>();
            try
            {
                checkHttps();
                TelvaNia.Logger.log("BipPublicSC getParameters path: " + path);

                FenvoNix.TBWebService.ReportDefinition repd = _pserv.getReportDefinition(path, _user, _passwd);
                FenvoNix.TBWebService.ParamNameValue[] pp = repd.reportParameterNameValues;
                foreach (FenvoNix.TBWebService.ParamNameValue pns in pp)
                {
                    // A parameter is kept if it is visible, or if it is hidden but marked as a
                    // template parameter.
                    if (pns.UIType != "Hidden"||pns.templateParam)
                    {
                        ParamItem pi = new ParamItem();
                        pi.datatype = pns.dataType;
                        pi.dateformat = pns.dateFormatString;
                        pi.datefrom = pns.dateFrom;
                        pi.dateto = pns.dateTo;
                        pi.defaultvalue = pns.defaultValue;
                        pi.label = pns.label;
                        pi.multivaluesallowed = pns.multiValuesAllowed;
                        pi.name = pns.name;

                        TelvaNia.Logger.log("BipPublicSC getParameters pns.name: " + pns.name);

                        pi.uitype = pns.UIType;
                        List<ParamLovItem> pll = new List<ParamLovItem>();
                        try
                        {
                            // Pairs labels and values by index, as refreshParameters does: a label
                            // without a matching value throws, the catch discards the partial
                            // pairs, and the parameter is still added.
                            for (int i = 0; i < pns.lovLabels.Length; i++)
                            {
                                ParamLovItem pli = new ParamLovItem();
                                pli.label = pns.lovLabels[i];
                                pli.value = pns.values[i];

                                TelvaNia.Logger.log("BipPublicSC getParameters pns.lovLabels[i]: " + pns.lovLabels[i] + " / pns.values[i]: " + pns.values[i]);

                                pll.Add(pli);
                            }
                            pi.lovl = pll;

                        }
                        catch (Exception)
                        {

                        }
                        pl.Add(pi);
                    }
                }
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC getParameters: " + er.Message);
            }
            return pl;
        }

        /// <summary>
        /// Plain data holders that getReportDefinition2 fills for its callers; they carry no
        /// behaviour.
        /// </summary>
        public class ReportItem
        {
            public string title = "";
            public string description = "";
            public string defaulttemplate_id;
            public string defaultOutputFormat;
            /// <summary>
            /// Set to a new list on success and left null on failure, which makes it the dependable
            /// failure sign, since title can be empty either way.
            /// </summary>
            public List<TemplateItem> templateitems;

        }

        public class TemplateItem
        {
            public string id;
            /// <summary>
            /// Not set by getReportDefinition2; only ReportItem receives a default output format
            /// from the service.
            /// </summary>
            public string defaultOutputFormat;
            public string filename;
            public string type;
            public List<OutputFormatItem> outputformats;
            public List<string> locales;
        }
        public class OutputFormatItem
        {
            public string label;
            public string value;
        }


        /// <summary>
        /// Maps the service's report definition into ReportItem, with one TemplateItem per template
        /// holding its output formats and locales; locales ending in "xlf" are dropped. Any
        /// exception, such as a null format or locale array on one template, discards everything.
        /// It then returns a new ReportItem with an empty title and null templateitems.
        /// </summary>
        public ReportItem getReportDefinition2(string path)
        {
            try
            {
                ReportItem ri = new ReportItem();
                TelvaNia.Logger.log("BipPublicSC getReportDefinition2 start ");
                checkHttps();
                TelvaNia.Logger.log("BipPublicSC getReportDefinition2 path: " + path);
                FenvoNix.TBWebService.ReportDefinition repd = _pserv.getReportDefinition(path, _user, _passwd);
                FenvoNix.TBWebService.TemplateFormatsLabelValues[] tfvl = repd.listOfTemplateFormatsLabelValues;

                ri.defaulttemplate_id = repd.defaultTemplateId;
                ri.defaultOutputFormat = repd.defaultOutputFormat;

                ri.templateitems = new List<TemplateItem>();

                ri.title = repd.reportDefnTitle;
                ri.description = repd.reportDescription;

                // A report with no templates yields an empty templateitems list rather than an
                // error.
                if (tfvl != null)
                {
                    foreach (FenvoNix.TBWebService.TemplateFormatsLabelValues tfv in tfvl)
                    {
                        TemplateItem ti = new TemplateItem();
                        ti.id = tfv.templateID;
                        ti.filename = tfv.templateURL;
                        ti.type = tfv.templateType;
                        ti.outputformats = new List<OutputFormatItem>();
                        ti.locales = new List<string>();

                        foreach (FenvoNix.TBWebService.TemplateFormatLabelValue tflv in tfv.listOfTemplateFormatLabelValue)
                        {
                            OutputFormatItem oi = new OutputFormatItem();
                            oi.label = tflv.templateFormatLabel;
                            oi.value = tflv.templateFormatValue;
                            ti.outputformats.Add(oi);
                        }


                        // The Length check throws on a null array, which sends the whole method to
                        // the catch.
                        if (tfv.templateAvailableLocales.Length > 0)
                        {
                            foreach (string s in tfv.templateAvailableLocales)
                            {
                                if (!s.EndsWith("xlf"))
                                {
                                    ti.locales.Add(s);
                                }
                            }
                        }
                        ri.templateitems.Add(ti);
                    }

                }
                return ri;
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC getReportDefinition2: " + er.Message);
                ReportItem ri = new ReportItem();
                ri.title = "";
                return ri;
            }
        }
        /// <summary>
        /// Reads the template file when it exists and otherwise sends null bytes, asking the
        /// service to create a report in folderpath bound to data model dmpath. Returns the
        /// service's string result, or "" after any exception.
        /// </summary>
        public string createReport(string reportname, string folderpath, string dmpath, string templatename, string templatefilePath)
        {

            try
            {
                TelvaNia.Logger.log("BipPublicSC createReport Start");
                checkHttps();
                byte[] templateByteArray = null;
                if (System.IO.File.Exists(templatefilePath))
                {
                    templateByteArray = System.IO.File.ReadAllBytes(templatefilePath);
                }

                TelvaNia.Logger.log("BipPublicSC createReport");
                return _pserv.createReportWithDataModel(reportname, folderpath, dmpath, templatename, templateByteArray, "", null, false ,_user, _passwd);
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC createReport: " + er.Message);
            }
            return "";
        }
        /// <summary>
        /// Runs one fixed report path with no parameters and copies its output to filepath; it
        /// skips checkHttps, and failures are only logged.
        /// </summary>
        public void saveData(string filepath)
        {
            try
            {
                TelvaNia.Logger.log("BipPublicSC saveData filepath: " + filepath);
                string repAbsPath = "/Financials/Balance Letter/Balance Letter.xdo";

                FenvoNix.TBWebService.ReportRequest rr = new FenvoNix.TBWebService.ReportRequest();
                rr.reportAbsolutePath = repAbsPath;


                FenvoNix.TBWebService.ReportResponse rrep = _pserv.runReport(rr, _user, _passwd);

                string tmpfpath = saveFileFromByteArray(rrep.reportBytes);

                if (tmpfpath.Length > 0)
                {
                    System.IO.File.Copy(tmpfpath, filepath, true);
                }
            }
            catch (Exception er)
            {
                TelvaNia.Logger.log("BipPublicSC: " + er.Message);
            }
        }


    }
}
