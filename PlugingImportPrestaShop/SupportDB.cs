/*
 * Checks whether a DataSet has at least one row in its table named "Table", and returns false for
 * null input, a missing table or any exception.
 */
using System.Security;
using SupportUtility;
using System.Data.SqlClient;
using System.Data;
using GSModel;
using RestSharp;
using Newtonsoft.Json;

namespace PlugingImportPrestaShop
{
    public class SupportDB
    {
        #region GENERIC METHOD SET

        public static bool CheckIfDataSetIsFull(DataSet Ds)
        {
            try
            {
                if (Ds != null)
                {
                    // A missing table yields null here, so reading Rows throws and the catch
                    // returns false.
                    if (Ds.Tables["Table"].Rows.Count > 0)
                    {
                        return true;
                    }
                    return false;
                }
                return false;
            }
            catch
            {
                return false;
            }
        }

        #endregion
    }
}
