using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Drawing;
using PluginInterface.DTO;
using PluginInterface.General;
using PluginInterface.Settings;
using PluginInterface;


namespace PluginInterface
{
    /// <summary>
    /// Contract every add-in implements. The host supplies data through the set-only members and
    /// reads menus, controls and settings back through the get-only ones.
    /// </summary>
    public interface IPlugin
    {
        //Initializes the plugin.
        void Initialize();

        //Get and Set IPluginHost Object 
        IPluginHost Host { get; set; }

        //Set the intialSetting Object 
        Configuration InitialSettings { get; set; }

        //Set the Form Object 
        Form MainForm
        {
            set;
        }

        //Get the Common COntrols of the Plugins
        List<ToolStripItem> GetControl
        {
            get;
        }

        //Get the Version details of the plugins
        string Version
        {
            get;
        }


        //Set the Application icon
        Icon AppIcon
        {
            set;
        }

        //Getthe List of SettingForms
        System.Collections.Generic.Dictionary<string, object> SettingsForms
        {
            get;
        }

        /// <summary>
        /// Items the add-in offers for the shortcut menu.
        /// </summary>
        System.Collections.Generic.List<ToolStripItem> GetShotCutMenu {get;}
        string Name { get; }

        //Set the main form menu 
        ToolStripItem[] GetMenu
        {
            get;
        }

        //Sets the server time 
        DateTime ServerTime
        {
            set;
        }

        //Save all the setting of the plugins
        bool SaveToXml();


        //set the symboldetails in the plugin
        Dictionary<string, DataTable> SymbolList
        {
            set;
        }

        //Set the exhangehelper details in the plugin
        Dictionary<string, object> ExchangeHelperDetails
        {
            set;
        }

        //Set the Exhangesymbol details in the plugins
        Dictionary<string, List<string>> ExchangeSYmbols
        {
            set;
        }


        //Send the dependent message  to the plugins
        void RMSMessage(IMessage objRMSdto);

        //Send the updated BP Message to the plugins
        void BpUPdation(Double TotalBP, String ProductType, string UserName);

        //Sends the application closing message
        void ApplicationClose();


        //Set the Exhanghelper Object to the plugins
        Object ExchangeHelper
        {
            set;

        }

        /// <summary>
        /// Set-only despite its name; the add-in is handed a time and returns none, like
        /// ServerTime.
        /// </summary>
        DateTime GetServerTime
        {
            set;
        }

        void Dispose();
        string Misc1 { get; set; }
        string Misc2 { get; set; }
        string Misc3 { get; set; }
        string Misc4 { get; set; }


        string Misc5 { get; set; }

        /// <summary>
        /// Passes one client row to the add-in.
        /// </summary>
        void AddNewClient(DataRow dr);

        string Misc6 { get; set; }

        /// <summary>
        /// The column types of the returned data are given by dicCOn; spname, DB and SchemaName
        /// name the stored procedure and where it runs.
        /// </summary>
        ResponceDto GetData(Dictionary<string, System.Data.DbType> dicCOn, string spname, string DB, string SchemaName);

    }//end of interface

}//end of namespace
