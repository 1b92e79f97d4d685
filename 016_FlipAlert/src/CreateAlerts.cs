/*
 * Keeps numbered price alerts for one symbol, fires them against live field updates and builds
 * their display text. AlertCheck runs on each field update: it finds alerts on that field that
 * have not fired yet, compares the numeric value with the alert's threshold, and on a match marks
 * the alert, shows its message, sets the grid icon and stamps the server time. GetAlert and
 * GetIndexAlert later read those stored alerts back through Trading.MdiTrading.DicAlert to produce
 * a text line. Watch alerts are keyed there by scrip code, and Index alerts by RIC.
 */
using System;
using System.Collections.Generic;
using System.Text;
using SubscribSymbols.gclass;
using System.Windows.Forms;

namespace Flip_Alert
{
    public class CreateAlerts
    {
        AlertSet SetAlert = new AlertSet();
        /// <summary>
        /// Alerts keyed by the caller's alert number; AlertCheck walks these values in dictionary
        /// order on every update.
        /// </summary>
        public Dictionary<int, AlertSet> DicCreateAlert = new Dictionary<int, AlertSet>();
        public string m_CreateAlertId;

   
        /// <summary>
        /// Dictionary.Add throws ArgumentException when AlertNo is already present, so each alert
        /// number can be added once only.
        /// </summary>
        public void AddAlerts(int AlertNo, AlertSet Alerts)
        {
            DicCreateAlert.Add(AlertNo, Alerts);
        }

      

        /// <summary>
        /// Fires each alert at most once: it sets SetGetAlertShow and SetGetAlertStop on firing,
        /// and the first test then passes over that alert on every later update.
        /// </summary>
        public void AlertCheck(CiRecord Cirec, CiField pField)
        {

            foreach (AlertSet objCreatAlert in DicCreateAlert.Values)
            {
                // Only alerts on the updated field id that have neither stopped nor shown go on to
                // the value test.
                if (objCreatAlert.SetGetAlertFid == pField.p_Fid && !(objCreatAlert.SetGetAlertStop) && (!objCreatAlert.SetGetAlertShow))
                {

                    // A Watch alert tied to another form is skipped, and the alerts after it in
                    // the dictionary are still checked for this update.
                    if (objCreatAlert.SetGetWorkSpaceType.Equals("Watch") && (objCreatAlert.SetGetWatch != Cirec.frm))
                    {

                        continue;

                    }


                    decimal decFieldValue;
                    // The field data is turned into text and parsed as a decimal.
                    if (!Decimal.TryParse(pField.p_Data.ToString(), out decFieldValue))
                    {
                        continue;
                    }

                    // Condition codes other than E, G and L match no case, so such an alert never
                    // fires.
                    switch (objCreatAlert.SetGetAlertcondition)
                    {
                        case "E":
                            // Field data that is not numeric is skipped above, so only this
                            // alert is passed over.
                            if (decFieldValue == objCreatAlert.SetGetAlertValue)
                            {

                                // Show is set before SetIconAlertResearchDesk runs because that
                                // method reads SetGetAlertShow to choose the Showalert image
                                // rather than afteralert.
                                objCreatAlert.SetGetAlertShow = true;
                                objCreatAlert.SetGetAlertStop = true;
                                objCreatAlert.AlertMessage(Cirec, objCreatAlert.SetGetWorkSpaceType);
                                SetIconAlertResearchDesk(Cirec, objCreatAlert);
                                objCreatAlert.SetGetAlertTime = Trading.MdiTrading.M_ServerTime;


                            }

                            break;

                        // Strict comparison: with a threshold of 100, a value of 101.5 fires and
                        // 100 does not.
                        case "G":
                            if (decFieldValue > objCreatAlert.SetGetAlertValue)
                            {

                                objCreatAlert.SetGetAlertShow = true;
                                objCreatAlert.SetGetAlertStop = true;
                                objCreatAlert.AlertMessage(Cirec, objCreatAlert.SetGetWorkSpaceType);
                                SetIconAlertResearchDesk(Cirec, objCreatAlert);
                                objCreatAlert.SetGetAlertTime = Trading.MdiTrading.M_ServerTime;


                            }

                            break;


                        // Strict comparison: with a threshold of 100, a value of 99 fires and 100
                        // does not.
                        case "L":
                            if (decFieldValue < objCreatAlert.SetGetAlertValue)
                            {

                                objCreatAlert.SetGetAlertShow = true;
                                objCreatAlert.SetGetAlertStop = true;
                                objCreatAlert.AlertMessage(Cirec, objCreatAlert.SetGetWorkSpaceType);
                                SetIconAlertResearchDesk(Cirec, objCreatAlert);
                                objCreatAlert.SetGetAlertTime = Trading.MdiTrading.M_ServerTime;
                                
                            }


                            break;

                    }
                }
            }

        }

        /// <summary>
        /// Updates the alert icon for a record. Only the Watch branch writes an image to a grid.
        /// </summary>
        public void SetIconAlertResearchDesk(CiRecord Cirec, AlertSet ObjAlertSet)
        {
            System.Drawing.Image img = null;
            Boolean blnAlertfound = false;
            Boolean blnShowAlert = false;

            // The Watch branch does nothing when DicAlert has no entry for the record's scrip
            // code.
            if (ObjAlertSet.SetGetWorkSpaceType == "Watch")
            {
                if (Trading.MdiTrading.DicAlert.ContainsKey(Cirec.p_strScripcode))
                {
                    blnAlertfound = false;
                    blnShowAlert = false;
                    img = null;

                    // Looks for any alert of this symbol whose SetGetAlert flag is true, and stops
                    // at the first one found.
                    foreach (int AlertKey in Trading.MdiTrading.DicAlert[Cirec.p_strScripcode].DicCreateAlert.Keys)
                    {
                        if (Trading.MdiTrading.DicAlert[Cirec.p_strScripcode].DicCreateAlert[AlertKey].SetGetAlert)
                        {
                            blnAlertfound = true;
                            break;

                        }
                        else
                        {
                            blnAlertfound = false;

                        }
                    }

                    blnShowAlert = ObjAlertSet.SetGetAlertShow;

                    // When a flagged alert exists, the image is Showalert if this alert has been
                    // shown and afteralert otherwise. With no flagged alert the image is null,
                    // which clears the cell. When called from AlertCheck, Show is already true, so
                    // a flagged alert gives Showalert.
                    if (blnAlertfound)
                    {
                        if (blnShowAlert)
                        {
                            img = Flip_Alert.Properties.Resources.Showalert;
                        }
                        else
                        {
                            img = Flip_Alert.Properties.Resources.afteralert;

                        }
                    }
                    else
                    {
                        img = null;
                    }


                    ((C1.Win.C1FlexGrid.C1FlexGridBase)ObjAlertSet.SetGetWatch.fgcMarketAll).SetCellImage(Cirec.p_RowIndex, ObjAlertSet.SetGetWatch.fgcMarketAll.ColumnCollection.IndexOf("Alert"), img);


                }
            }

            else if (ObjAlertSet.SetGetWorkSpaceType == "Index")
            {
                // The Index branch indexes DicAlert by p_RIC without a ContainsKey check, so it
                // needs an entry for that RIC.
                blnAlertfound = false;
                blnShowAlert = false;
                img = null;

                foreach (int AlertKey in Trading.MdiTrading.DicAlert[Cirec.p_RIC].DicCreateAlert.Keys)
                {
                    if (Trading.MdiTrading.DicAlert[Cirec.p_RIC].DicCreateAlert[AlertKey].SetGetAlert)
                    {
                        blnAlertfound = true;
                        break;

                    }
                    else
                    {
                        blnAlertfound = false;

                    }
                }

                blnShowAlert = ObjAlertSet.SetGetAlertShow;

                if (blnAlertfound)
                {
                    if (blnShowAlert)
                    {
                        img = Flip_Alert.Properties.Resources.Showalert;
                    }
                    else
                    {
                        img = Flip_Alert.Properties.Resources.afteralert;

                    }
                }
                else
                {
                    img = null;
                }




            }
        }

        /// <summary>
        /// AlertCount is used as the key into the symbol's DicCreateAlert, not as a count. The
        /// alert is looked up by the record's scrip code.
        /// </summary>
        public String GetAlert(CiRecord CiRec, int AlertCount)
        {
            String AlertCondition = "";
            String StrTemp;
            String AlertTime;

            int AlertField = Trading.MdiTrading.DicAlert[CiRec.p_strScripcode].DicCreateAlert[AlertCount].SetGetAlertFid;
            // Chooses the label for the alerted field id. An id not listed leaves the prefix
            // empty.
            switch (AlertField)
            {
                case 10:
                    AlertCondition = MdiTrading.resources.GetString("Last Traded  Price") + MdiTrading.resources.GetString("of");
                    break;
                case 7:
                    AlertCondition = MdiTrading.resources.GetString("Best Buy Price") + MdiTrading.resources.GetString("of");
                    break;
                case 9:
                    AlertCondition = MdiTrading.resources.GetString("Best Sell Price") + MdiTrading.resources.GetString("of");
                    break;
                case 12:
                    AlertCondition = MdiTrading.resources.GetString("Prec Change") + MdiTrading.resources.GetString("of");
                    break;
                case 20:
                    AlertCondition = MdiTrading.resources.GetString("Last Traded Qty") + MdiTrading.resources.GetString("of");
                    break;
                case 19:
                    AlertCondition = MdiTrading.resources.GetString("Last Traded Value") + MdiTrading.resources.GetString("of");

                    break;
                case 42:
                    AlertCondition = MdiTrading.resources.GetString("52 Week High") + MdiTrading.resources.GetString("of");
                    break;
                case 43:
                    AlertCondition = MdiTrading.resources.GetString("52 Week Low") + MdiTrading.resources.GetString("of");
                    break;
            }
            
            // Adds contract details in this order: option type, strike, expiry, instrument type,
            // name, series, then " - " and the exchange. If building that text throws, only the
            // record name is added after the label.
            try
            {
                StrTemp = AlertCondition;
                AlertCondition = StrTemp + CiRec.p_optType+" "+CiRec.p_strikePrice+" "+CiRec.p_expDate+" "+CiRec.p_instType+" "+CiRec.p_strName+" "+CiRec.p_strSeries+" - " + CiRec.p_Exchange;


            }
            catch
            {
                AlertCondition += CiRec.p_strName;
            }

            // For example, condition "G" with value 100 appends the text for "is Greater Than" and
            // then " 100".
            switch (Trading.MdiTrading.DicAlert[CiRec.p_strScripcode].DicCreateAlert[AlertCount].SetGetAlertcondition)
            {
                case "E":
                    AlertCondition = AlertCondition + " " + MdiTrading.resources.GetString("is Equal To");
                    break;

                case "G":
                    AlertCondition = AlertCondition + " " + MdiTrading.resources.GetString("is Greater Than");
                    break;


                case "L":
                    AlertCondition = AlertCondition + " " + MdiTrading.resources.GetString("is Less Than");

                    break;

 
            }

            AlertCondition = AlertCondition + " " + Trading.MdiTrading.DicAlert[CiRec.p_strScripcode].DicCreateAlert[AlertCount].SetGetAlertValue.ToString();

            AlertTime = "";

            // The {0:T} pattern formats the alert time with the current culture's long time
            // pattern. The "Alert Time" text is appended with no separating space.
            AlertTime = String.Format("{0:T}", Trading.MdiTrading.DicAlert[CiRec.p_strScripcode].DicCreateAlert[AlertCount].SetGetAlertTime);
            AlertCondition += Trading.MdiTrading.resources.GetString("Alert Time") + AlertTime;
            return AlertCondition;



        }

        /// <summary>
        /// Same text layout as GetAlert, but the alert is looked up by the record's RIC, uses index
        /// field labels and adds only the record name.
        /// </summary>
        public String GetIndexAlert(CiRecord CiRec, int AlertCount)
        {

            String AlertCondition = "";
            String AlertTime;

            int AlertField = Trading.MdiTrading.DicAlert[CiRec.p_RIC].DicCreateAlert[AlertCount].SetGetAlertFid;
            // Field id 12 shares the "Prec Change" label with GetAlert. Ids not listed leave the
            // prefix empty.
            switch (AlertField)
            {
                case 10:
                    AlertCondition = MdiTrading.resources.GetString("IndexValue") + MdiTrading.resources.GetString("of");
                    break;
                case 11:
                    AlertCondition = MdiTrading.resources.GetString("IndexNetChangeValue")+ MdiTrading.resources.GetString("of");
                    break;
                case 12:
                    AlertCondition = MdiTrading.resources.GetString("Prec Change") + MdiTrading.resources.GetString("of");
                    break;
                case 84:
                    AlertCondition = MdiTrading.resources.GetString("IndexHighValue") + MdiTrading.resources.GetString("of");
                    break;
                case 85:
                    AlertCondition = MdiTrading.resources.GetString("IndexLowValue") + MdiTrading.resources.GetString("of");
                    break;
                case 86:
                    AlertCondition = MdiTrading.resources.GetString("IndexOpenValue") + MdiTrading.resources.GetString("of");
                    break;


            }


            AlertCondition += CiRec.p_strName;

            switch (Trading.MdiTrading.DicAlert[CiRec.p_RIC].DicCreateAlert[AlertCount].SetGetAlertcondition)
            {
                case "E":
                    AlertCondition = AlertCondition + " " + MdiTrading.resources.GetString("is Equal To");
                    break;

                case "G":
                    AlertCondition = AlertCondition + " " + MdiTrading.resources.GetString("is Greater Than");
                    break;


                case "L":
                    AlertCondition = AlertCondition + " " + MdiTrading.resources.GetString("is Less Than");

                    break;


            }


            AlertCondition = AlertCondition + " " + Trading.MdiTrading.DicAlert[CiRec.p_RIC].DicCreateAlert[AlertCount].SetGetAlertValue.ToString();

            AlertTime = "";

            AlertTime = String.Format("{0:T}", Trading.MdiTrading.DicAlert[CiRec.p_RIC].DicCreateAlert[AlertCount].SetGetAlertTime);
            AlertCondition += MdiTrading.resources.GetString("Alert Time")+AlertTime;
            return AlertCondition;


        }

        

       


    }
}
