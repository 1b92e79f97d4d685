/*
 * Report response that holds the payload as raw byte arrays, text, decoded messages or a DataSet,
 * depending on compression and response type. setReturnBytes either decodes each byte array into a
 * message object or, when compressed, keeps the bytes for later. getDataset decompresses the first
 * byte array once into the response text, then turns that text into a DataSet from XML (type 1) or
 * from delimited text (type 2). setCompressed must be called before setReturnBytes, and the
 * response type set before getDataset.
 */
using System;
using System.Text;
using System.Data;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Util;

namespace OMSMessagingAPI.Messages.Report.Response
{
    public class ReportResponse : OMSDTO
    {
       
        #region attribute
        /// <summary>
        /// Public, unlike the other fields, so it can be changed without going through
        /// setReportType.
        /// </summary>
        public String reportType;
        private DataSet rptResult;

        private int errorCode;
        private int recordCount;
        /// <summary>
        /// Filled by setReturnBytes only when the payload is not compressed; otherwise it stays
        /// null.
        /// </summary>
        private OMSDTO[] dtoArray;
        private int rptResponseMsgType;
        /// <summary>
        /// When compressed, element 0 is replaced in place by its decompressed form on the first
        /// getDataset call.
        /// </summary>
        private Byte[][] returnBytes;
        private String response;
        private bool Compressed = false;
        /// <summary>
        /// Decoded guards against decompressing returnBytes[0] a second time, because after the
        /// first call it already holds plain bytes.
        /// </summary>
        private bool Decoded = false;
        #endregion

        public ReportResponse()
        {
            OMSDTOHeader objHeader = new OMSDTOHeader();
            objHeader.setCreationTime(System.DateTime.Now);
            objHeader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_RESPONSE));
            setDTOHeader(objHeader);
        }


        public string getReportType()
        {
            return reportType;
        }

        public void setReportType(string reportType)
        {
            this.reportType = reportType;
        }
        public DataSet getDataset()
        {
            try
            {
                bool isCompressed = this.getCompressed();
                // Needs returnBytes set with at least one element when compressed; only element 0
                // is decompressed and read as UTF-8 text, overwriting any text set with
                // setResponse.
                if (isCompressed && Decoded == false)
                {
                    ZipUtility objZipUtil = ZipUtility.getInstance();
                    returnBytes[0] = objZipUtil.decompressBytes(returnBytes[0]);
                    System.Text.Encoding encode = System.Text.Encoding.UTF8;
                    response = encode.GetString(returnBytes[0]);
                    Decoded = true;
                }
                // Type 1 reads the response text as XML; type 2 parses delimited text; any other
                // type leaves rptResult as set by setDataset or an earlier call.
                if (rptResponseMsgType == 1)
                {
                    rptResult = XmlDatasetConverter.XmltoDataset(this.getResponse());
                }
                else if (rptResponseMsgType == 2)
                {
                    string getRepsonseValue = this.getResponse();
                    // Null or empty text returns null at once and leaves rptResult unchanged.
                    if (string.IsNullOrEmpty(getRepsonseValue))
                        return null;
                    DataSet dsDataset = new DataSet();
                    // The recordCount table gets one row per non-empty segment, filled only in its
                    // Rows column; QryID and QrySubject stay empty.
                    dsDataset.Tables.Add("recordCount");
                    dsDataset.Tables["recordCount"].Columns.Add(new DataColumn("Rows"));
                    dsDataset.Tables["recordCount"].Columns.Add(new DataColumn("QryID"));
                    dsDataset.Tables["recordCount"].Columns.Add(new DataColumn("QrySubject"));
                    string tempResult = this.getResponse();
                    // Character 29 separates result segments; within a segment, character 31
                    // separates lines and character 30 separates values.
                    string[] rsls= tempResult.Split('\x1D');

                    string temp = rsls[0];


                        for (int i = 0; i < rsls.Length; i++)
                        {
                            getRepsonseValue =  rsls[i];
                            if (!string.IsNullOrEmpty(getRepsonseValue))
                            {
                                string result = "Result";
                                // Table names follow the segment's position, and empty segments
                                // still use up an index: with segments A, empty, B the tables are
                                // Result and Result2.
                                if (i == 0)
                                {
                                    result = "Result";
                                }
                                else
                                {
                                    result += i;
                                }
                                dsDataset.Tables.Add(result);

                                // valueStr[0] is the count line and valueStr[1] the heading line;
                                // a segment with no character 31 has only one piece, so the
                                // valueStr[1] access throws.
                                string[] valueStr = getRepsonseValue.Split((char)31);
                                int recordCnt = valueStr.Length;

                                dsDataset.Tables["recordCount"].Rows.Add(valueStr[0]);
                                string headingStr = valueStr[1];
                                // Each heading value becomes a column; a repeated heading name
                                // makes Columns.Add throw.
                                for (int j = 0; j < headingStr.Split((char)30).Length; j++)
                                {
                                    dsDataset.Tables[result].Columns.Add(headingStr.Split((char)30)[j]);
                                }

                                
                                // Every piece, including the count and heading lines, is added as
                                // a row, then the first two rows are removed to leave only data.
                                // Example: pieces 5, A(30)B and x(30)y give columns A and B with
                                // one row x, y. A piece with more values than columns makes
                                // Rows.Add throw.
                                foreach (string valStr in valueStr)
                                {
                                    dsDataset.Tables[result].Rows.Add(valStr.Split((char)30));
                                }
                                dsDataset.Tables[result].Rows.RemoveAt(0);
                                dsDataset.Tables[result].Rows.RemoveAt(0);

                         
                            }
                        }

                        // A new DataSet is built on each call, so a DataSet returned earlier is
                        // not changed by later calls.
                        rptResult = dsDataset;
                    
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

            return rptResult;
        }

        public void setDataset(DataSet rptResult)
        {
            this.rptResult= rptResult;
        }

        public int getErrorCode()
        {
            return errorCode;
        }

        public void setErrorCode(int errorCode)
        {
            this.errorCode = errorCode;
        }
        
        public int getRecordCount()
        {
            return recordCount;
        }

        public void setRecordCount(int recordCount)
        {
            this.recordCount = recordCount;
        }

        public OMSDTO[] getDtoArray()
        {
            return dtoArray;
        }

        public void setDtoArray(OMSDTO[] dtoArray)
        {
            this.dtoArray = dtoArray;
        }

        public int getRptResponseMsgType()
        {
            return rptResponseMsgType;
        }

        public void setRptResponseMsgType(int rptResponseMsgType)
        {
            this.rptResponseMsgType = rptResponseMsgType;
        }

        public Byte[][] getReturnBytes()
        {
            return returnBytes;
        }

        public string getResponse()
        {
            return this.response;
        }

        /// <summary>
        /// This method used to get compressed value
        /// </summary>
        public bool getCompressed()
        {
            return this.Compressed;
        }

        /// <summary>
        /// This method used to set compressed value
        /// </summary>
        public void setCompressed(bool Compressed)
        {
            this.Compressed = Compressed;
        }


        public void setResponse(string response)
        {
             this.response = response;
        }

        /// <summary>
        /// setCompressed must run first: while Compressed is false, each element is decoded as a
        /// separate message into dtoArray; when true, the bytes are only kept for getDataset.
        /// </summary>
        public void setReturnBytes(Byte[][] ReturnBytes)
        {
            this.returnBytes = ReturnBytes;
            if (!(this.getCompressed()))
            {
                OMSDTO[] messages = new OMSDTO[this.getReturnBytes().Length];

                for (int i = 0; i < returnBytes.Length; i++)
                {
                    // Order is kept: element i decodes into messages[i].
                    OMSDTO message = MessageTransformerHelper.decode(returnBytes[i]);

                    messages[i] = message;

                }
                this.setDtoArray(messages);
            }
        }
    }
}
