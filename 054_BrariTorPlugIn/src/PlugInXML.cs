/*
 * Reads a "PlugIns" configuration section into a list of plug-in proxies and makes that list
 * available through a service object. PlugInService's constructor asks ConfigurationManager for
 * the section, which passes the section to PlugInConfigHandler. For each child node, the handler
 * loads the named assembly from the folder holding the handler's own assembly. It then wraps each
 * IPlugIn class whose simple name matches the "type" attribute in a PlugInProxy, giving it a
 * numbered ID and an optional icon. A proxy creates its plug-in instance either at once or the
 * first time PlugIn is read.
 */
using System;
using System.Configuration;
using System.Collections.Generic;
using System.Xml;
using System.Reflection;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using SellaVia;
using SellaVia.Common;
using BrariTor.Services;

namespace BrariTor.PlugIn
{
    #region Factory Class:PlugInServiceFactory

    /// <summary>
    /// Factory 物件, 由 ServiceManager 來認定、負責產生 PlugInService 物件
    /// </summary>
    public class PlugInServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            // Each call builds a new service, and the service's constructor fetches the plug-in
            // list from configuration.
            return new PlugInService();
        }
        
    }//end class
    #endregion
    #region PlugIn Config Handler
    public class PlugInConfigHandler : IConfigurationSectionHandler
    {
        /// <summary>
        /// Counter kept per handler instance and never reset, so matched types are numbered "1",
        /// "2", "3" in load order across all nodes.
        /// </summary>
        int ID = 0;
        public object Create(object parent, object configContext, System.Xml.XmlNode section)
        {
            List<IPlugInProxy> plugInList = new List<IPlugInProxy>();
            foreach (XmlNode node in section.ChildNodes)
            {
                LoadPlugIn(node, plugInList);
            }
            return plugInList;
        }
        private void LoadPlugIn(XmlNode refNode, List<IPlugInProxy> PlugInList)
        {
            /*目的為從組態檔中載入PlugIn型別與其相關的屬性,
              存放於PlugIn清單中供其他模組存取.*/
            string stype = string.Empty;
            string sassembly = null;
            bool autoInstance = false;
            try
            {
                //looking for 註解 如果找到 return
                if ((refNode.OuterXml.Contains("<!--") || refNode.OuterXml.Contains("--&gt")))
                {
                    return;
                }
                //讀取XML文件借點
                stype = XML.GetAttributes<string>(refNode, "type", "");
                sassembly = XML.GetAttributes<string>(refNode, "assembly", "");
                autoInstance = XML.GetAttributes<bool>(refNode, "AutoInstance", false);
                sassembly = sassembly.Trim();

                //Dll file name    
                if (sassembly.IndexOf('\\') != 0)
                    sassembly = "\\" + sassembly;

                //取得目前執行目錄
                Uri currentDir = new Uri(typeof(PlugInConfigHandler).Assembly.CodeBase);
                string Directory = currentDir.LocalPath;
                FileInfo fileinfo = new FileInfo(Directory);
                Directory = fileinfo.DirectoryName;
                if (Directory[Directory.Length - 1].ToString() != "\\") Directory += "\\";

                Directory = Path.Combine(fileinfo.DirectoryName, sassembly.TrimStart('\\'));
                // A missing DLL silently drops the node without any trace output.
                if (!File.Exists(Directory)) return;
                //載入PlugIn組件
                Assembly ass = Assembly.LoadFrom(Directory);
                //遍歷組件的每個型別，檢查其是否為當前任務相關節點要求的型別，及是否支援IPlugIn介面
                foreach (Type t in ass.GetTypes())
                {
                    // Both the interface and the class are matched only by simple name, so every
                    // class named like "type", in any namespace of the assembly, yields its own
                    // proxy.
                    if (t.IsClass && t.GetInterface(typeof(IPlugIn).Name) != null && t.Name == stype)
                    {
                        object[] attrs = t.GetCustomAttributes(typeof(PlugInNameAttribute), false);
                        string name = t.Name;
                        // A PlugInNameAttribute on the class replaces the class name as the
                        // display name.
                        if (attrs.Length > 0)
                        {
                            name = ((PlugInNameAttribute)attrs[0]).Name;
                        }
                        ID++;
                        //尋找 res 圖
                        string sres = GetResName(ass, String.Format("{0}.{1}", stype, "ico"));
                        if (sres.Length > 0)
                        {
                            Image image = Image.FromStream(ass.GetManifestResourceStream(sres));
                            PlugInList.Add(new PlugInProxy(ID.ToString(), name, t, autoInstance, image));
                        }
                        else
                        {
                            PlugInList.Add(new PlugInProxy(ID.ToString(), name, t, autoInstance, null));
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure (load, reflection, image decoding, or a constructor run by
                // AutoInstance) is only traced, and the rest of that node is abandoned; proxies
                // already added stay in the list.
                Trace.WriteLine(String.Format("{0}: {1}", stype, ex.Message), "LoadPlugIn");
            }
        }
        private String GetResName(Assembly asmbl, string SearchIconResString)
        {
            String[] arrResName = asmbl.GetManifestResourceNames();
            for (int i = 0; i <= arrResName.Length - 1; i++)
            {
                if (arrResName[i].IndexOf(SearchIconResString) >= 0)
                {
                    return arrResName[i];
                }
            }
            return String.Empty;
        }
    }
    #endregion

    #region Internal Class:PlugInProxy

    internal class PlugInProxy : IPlugInProxy
    {
        private string _id;
        private string _name;
        private IPlugIn _plugIn;
        private Type _PlugInType;
        private Image _Image;
        /// <summary>
        /// With autoInstance the plug-in is constructed here, so its constructor runs while the
        /// configuration is being read.
        /// </summary>
        internal PlugInProxy(string id, string name, Type plugInType, bool autoInstance, Image image)
        {
            _id = id;
            _name = name;
            _PlugInType = plugInType;
            _Image = image;
            if (autoInstance)
            {
                CreateInstance();
            }
        }
        /// <summary>
        /// Creates the instance on first read and caches it, so later reads return the same object.
        /// </summary>
        public IPlugIn PlugIn
        {
            get
            {
                if (_plugIn == null)
                {
                    CreateInstance();
                }
                return _plugIn;
            }
        }
        public string Id
        {
            get { return _id; }
        }
        public string Name
        {
            get { return _name; }
        }
        public Image Image
        {
            get { return _Image; }
        }
        private void CreateInstance()
        {
            // The plug-in type needs a public parameterless constructor.
            _plugIn = (IPlugIn)System.Activator.CreateInstance(_PlugInType);
        }
    }
    #endregion

    #region Service Class:PlugInService
    /// <summary>
    /// Service 物件, 由 Factory 物件委派給 ServiceManager
    /// </summary>
    internal class PlugInService : IPlugInService, IService, IDelayLoadService
    {
        List<IPlugInProxy> _plugInList = new List<IPlugInProxy>();

        public PlugInService()
        {
            // GetSection returns null when the configuration declares no "PlugIns" section, and in
            // that case List becomes null instead of the initial empty list.
            _plugInList = (List < IPlugInProxy > )System.Configuration.ConfigurationManager.GetSection("PlugIns");
        }
        public List<IPlugInProxy> List
        {
            get { return _plugInList; }
        }
        #region IService 成員

        public string Name
        {
            // Reports the runtime type's full name, so a subclass would report its own name.
            get { return GetType().FullName; }
        }

        public void Dispose()
        {
        }

#endregion
#region IDelayLoadService 成員
        public void OnContainerLoadFinished(IServiceProvider container)
        {
        }
#endregion
    }//end class
    #endregion
}
