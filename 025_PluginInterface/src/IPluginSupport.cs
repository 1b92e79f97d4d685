using System;
using PluginInterface.General;

namespace PluginInterface
{
    /// <summary>
    /// Services the host gives each add-in. An add-in reaches them through IPlugin.Host.
    /// </summary>
    public interface IPluginHost
    {
        //Used to send OrderInfo
        ResponceDto sendOrderInfoDetails(OrderDetails p_OrderInfoDetails,string Type);

        //Used to reques the reports from the server
        ResponceDto getReport(RequestMap objRequestProperties);

         //Request from the plugins to OMS to gets the status messages
        void SetMdiStatusMsg(MsgStruct StatusMsg);

        //Request from the plugins to OMS to gets the PopUp notification messages
        void ShowPopUpNotify(MsgStruct StatusMsg);

        //Requset from the plugins to open the new quick Order window 
        void SetOrderDetais(OrderDetails p_OrderInfoDetails);

        //Requset by the plugins to open the first page(OMS to set it ) 
        string StartupPage();

        //Request by the plugins o take the MTM value.
        void MTMRequest(object objRequestProperties);



    }//end of IPluginHost
    /// <summary>
    /// Settings forms implement this so the host can tell them to apply their settings.
    /// </summary>
    public interface IPluginSettings
    {
        void setSettings();

    }
}//end of namespace
