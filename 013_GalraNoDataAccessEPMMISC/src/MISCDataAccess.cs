/*
 * Reads patient-portal facts for one practice: whether a person is a patient, their portal
 * enrollment status, their last portal login shown in local time, and whether a universal
 * preference is enabled. The constructors store the enterprise, practice and user IDs and
 * immediately ask NextMDServices whether NextMD is configured, caching that answer. When the
 * cached answer is false, the enrollment and login lookups skip the database and return defaults.
 * Those two lookups use the injected DatabaseClient when it has a connection string, and otherwise
 * open and dispose a client of their own. IsPatient and GetUniversalPreferenceValue always open
 * their own client, and every query reads only the first column of the first row.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.NextMD;

namespace GalraNo.DataAccess.EPM.MISC
{
    /// <summary>
    /// This class is used to handle all the SQL queries and scripts related to the Miscellaneous Screen of EPM
    /// </summary>
    public class MISCDataAccess
    {
        public string EnterpriseID { get; set; }
        public string PracticeID { get; set; }
        public string UserID { get; set; }


        /// <summary>
        /// Set only by Initialize, so an instance made with the default constructor keeps false and
        /// returns -1 or an empty string from the portal lookups for every person.
        /// </summary>
        private bool mbIsNextMDConfigured = false;

        private NextMDServices nextMDServer;

        /// <summary>
        /// Set only by the four-argument constructor and otherwise null; this class uses it but
        /// never disposes it, so the caller keeps ownership.
        /// </summary>
        private DatabaseClient _dbClient;

        /// <summary>
        /// Default constructor of MISC dataaccess
        /// </summary>
        public MISCDataAccess() { }

        /// <summary>
        /// Constructor for passing Eenterprise id & Practice Id & User Id
        /// </summary>
        /// <param name="ent_id"></param>
        /// <param name="prac_id"></param>
        /// <param name="user_id"></param>
        public MISCDataAccess(string ent_id, string prac_id, string user_id)
        {
            this.Initialize(ent_id, prac_id, user_id);
        }

        /// <summary>
        /// Constructor for passing Eenterprise id & Practice Id & User Id
        /// </summary>
        /// <param name="ent_id"></param>
        /// <param name="prac_id"></param>
        /// <param name="user_id"></param>
        public MISCDataAccess(string ent_id, string prac_id, string user_id, DatabaseClient dbClient)
        {
            // Assigned before Initialize because the NextMD check inside Initialize passes
            // _dbClient to NextMDServices; with the three-argument constructor that value is still
            // null.
            _dbClient = dbClient;
            this.Initialize(ent_id, prac_id, user_id);
        }

        /// <summary>
        /// Function that ckecks whether NextMD is Configured
        /// </summary>
        /// <returns>Boolean</returns>
        public bool CheckIfNextMDConfigured()
        {
            // Builds a fresh service on each call and sets its session from the current ID
            // properties before asking, so the answer reflects whatever IDs are set at call time.
            NextMDServices nextMDServer = new NextMDServices(_dbClient);
            nextMDServer.SetSession(this.UserID, this.EnterpriseID, this.PracticeID);
            return nextMDServer.IsNextMDConfigured();
        }

        /// <summary>
        /// Function to get the patient's portal App Enrollment Status
        /// </summary>
        /// <param name="person_id"></param>
        /// <returns></returns>
        public int GetPPEnrollmentStatus(string person_id)
        {
            // -1 means no lookup was made, because the ID was blank or NextMD is off, while 0 from
            // GetEnrollmentStatus means a lookup ran but found no active row.
            int iEnrollmentStatus = -1;
            try
            {
                if (string.IsNullOrWhiteSpace(person_id))
                    return iEnrollmentStatus;

                if (mbIsNextMDConfigured)
                {
                    // Falls back to a private client when no client was injected or its connection
                    // string is empty; the using block disposes only that private client, never
                    // the injected one.
                    if (_dbClient == null || string.IsNullOrEmpty(_dbClient.DBConnection.ConnectionString))
                    {
                        using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))

                        {
                            iEnrollmentStatus = GetEnrollmentStatus(person_id, dbClient);
                        }
                    }
                    else
                    {
                        iEnrollmentStatus = GetEnrollmentStatus(person_id, _dbClient);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return iEnrollmentStatus;
        }

        /// <summary>
        /// Function to get universal preferences (Enable/Disable).
        /// </summary>
        /// <param name="UniPrefID"></param>
        /// <returns></returns>
        public bool GetUniversalPreferenceValue(int UniPrefID)
        {
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string strSQL = @"SELECT preference_value FROM preference_list WHERE preference_id = @UniPrefID";
                List<SmartParam> lstParam = new List<SmartParam>();
                lstParam.Add(new SmartParam("@UniPrefID", UniPrefID));
                using (SmartDataTable dt = new SmartDataTable(strSQL, dbClient, lstParam.ToArray()))
                {
                    if (dt.Count > 0) 
                    {
                        // Only a stored value of 0 returns false; a missing row or any nonzero
                        // value such as 1 yields true, and non-numeric text makes Convert.ToInt16
                        // throw.
                        if ((Convert.ToInt16(dt[0][0].ToString().Trim())) == 0)
                        {
                            return false;
                        }
                    }
                }
            }
                return true;

            
        }
        /// <summary>
        /// Function to get the PP user last login date
        /// </summary>
        /// <param name="person_id"></param>
        /// <returns></returns>
        public string GetPPLastLoginDate(string person_id)
        {
            // Returned only for a blank person_id; in that case it is still empty, so the result
            // matches the other empty default.
            string serverLastLoginDatetime = string.Empty;
            string localLastLoginDatetime = string.Empty;
            try
            {
                if (string.IsNullOrWhiteSpace(person_id))
                    return serverLastLoginDatetime;

                if (mbIsNextMDConfigured)
                {
                    if (_dbClient == null || string.IsNullOrEmpty(_dbClient.DBConnection.ConnectionString))
                    {
                        using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))

                        {
                            // The empty string is passed in as the fallback that
                            // PPLastLoginDetails returns unchanged when no usable row exists.
                            localLastLoginDatetime = PPLastLoginDetails(person_id, localLastLoginDatetime, dbClient);
                        }
                    }
                    else
                    {
                        localLastLoginDatetime = PPLastLoginDetails(person_id, localLastLoginDatetime, _dbClient);
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return localLastLoginDatetime;
        }

        /// <summary>
        /// Function to convert UTC date to local date
        /// </summary>
        /// <param name="utcDateTimeStr"></param>
        /// <returns></returns>
        public string ConvertUTCDateToLocalDate(string utcDateTimeStr)
        {
            string localDateTimeStr = string.Empty;
            DateTime utcDateTime;
            // On a failed parse TryParse leaves utcDateTime at MinValue, so input such as "abc"
            // skips conversion and returns an empty string.
            DateTime.TryParse(utcDateTimeStr,out utcDateTime);
            if (utcDateTime != DateTime.MinValue)
            {
                localDateTimeStr = UtilityFunctions.GetLocalDateTimeFromUTCDateTime(utcDateTime);
            }
            return localDateTimeStr;
        }

        /// <summary>
        /// Function to check the patient or not
        /// </summary>
        /// <param name="person_id"></param>
        /// <returns></returns>
        public bool IsPatient(string person_id)
        {
            string strSQL = string.Empty;
            List<SmartParam> oParams = new List<SmartParam>();
            try
            {
                if (string.IsNullOrWhiteSpace(person_id))
                    return false;

                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    // The practice filter means a person registered only in another practice makes
                    // this return false.
                    strSQL = " SELECT person_id FROM patient WHERE practice_id = @practiceID AND person_id = @personID ";
                    oParams.Add(new SmartParam("@practiceID", this.PracticeID));
                    oParams.Add(new SmartParam("@personID", person_id));

                    using (SmartDataTable dt = new SmartDataTable(strSQL, dbClient, oParams.ToArray()))
                    {
                        using (dt.DataTable)
                        {
                            // A row whose first value is an empty string still counts as not a
                            // patient.
                            if (dt.Count > 0 && dt[0][0].Value.ToString().Length > 0)
                                return true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return false;
        }

        /// <summary>
        /// Initialize private variables
        /// </summary>
        /// <param name="ent_id"></param>
        /// <param name="prac_id"></param>
        /// <param name="user_id"></param>
        private void Initialize(string ent_id, string prac_id, string user_id)
        {
            this.EnterpriseID = ent_id;
            this.PracticeID = prac_id;
            this.UserID = user_id;

            // The NextMD flag is computed once here, so changing the ID properties later does not
            // refresh it.
            mbIsNextMDConfigured = this.CheckIfNextMDConfigured();
        }

        private int GetEnrollmentStatus(string person_id, DatabaseClient dbClient)
        {
            // Rows with delete_ind set are excluded; when several active rows match, only the
            // first one returned is used.
            string strSQL = "SELECT enrollment_status FROM pxp_enrollments WHERE practice_id = @practiceID AND person_id = @personID AND delete_ind = 0 ";
            List<SmartParam> oParams = new List<SmartParam>() { new SmartParam("@practiceID", PracticeID), new SmartParam("@personID", person_id) };

            using (SmartDataTable dt = new SmartDataTable(strSQL, dbClient, oParams.ToArray()))
            {
                if (dt.Count > 0 && dt[0][0].Value.ToString().Length > 0)
                {
                    // The trimmed text is parsed as a 16-bit integer and widened to int, so a
                    // value outside the Int16 range throws.
                    return Convert.ToInt16(dt[0][0].ToString().Trim());
                }
            }
            return 0; 
        }
        private string PPLastLoginDetails(string person_id, string localLastLoginDateTime, DatabaseClient dbClient)
        {
            string strSQL = "SELECT last_login_timestamp FROM pxp_enrollments WHERE practice_id = @practiceID AND person_id = @personID AND delete_ind = 0 ";
            List<SmartParam> oParams = new List<SmartParam>() { new SmartParam("@practiceID", PracticeID), new SmartParam("@personID", person_id) };

            using (SmartDataTable dt = new SmartDataTable(strSQL, dbClient, oParams.ToArray()))
            {
                if (dt.Count > 0 && dt[0][0].Value.ToString().Length > 0)
                {
                    // The timestamp is parsed and then formatted back to text in the current
                    // culture, and ConvertUTCDateToLocalDate parses that text again with the same
                    // culture, so the round trip keeps the value.
                    string serverLastLoginDatetime = Convert.ToDateTime(dt[0][0].ToString().Trim()).ToString();
                    if (!string.IsNullOrEmpty(serverLastLoginDatetime))
                    {
                        // The stored timestamp is treated as UTC; if the conversion cannot parse
                        // the text, it yields an empty string and that replaces the passed-in
                        // fallback.
                        localLastLoginDateTime = ConvertUTCDateToLocalDate(serverLastLoginDatetime);

                    }
                }
            }

            // Returns the caller's fallback unchanged when there is no active enrollment row or
            // its timestamp is empty.
            return localLastLoginDateTime;
        }
    }
}
