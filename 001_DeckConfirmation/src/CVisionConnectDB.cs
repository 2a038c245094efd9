/*
 * Reads and writes rows of the VisionData SQL Server table through one SqlConnection kept in
 * m_DBConn. OpenSQLDBConn creates that connection lazily from the application settings and opens
 * it, and both the reader query and the insert go through it. UpdateVisionDataTable first turns
 * each present image of a CVisionFeature into an XML string with XmlSerializer and stores the
 * strings back on the object. It then inserts one row. Most failures are absorbed as null or zero
 * results, but UpdateVisionDataTable rethrows them wrapped in InvalidOperationException.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;

using Emgu.CV;
using Emgu.CV.Structure;
using Emgu.CV.UI;
using System.Xml.Serialization;
using System.IO;
using System.Data.SqlClient;

namespace DeckConfirmation
{
    public class CVisionConnectDB
    {
        /// <summary>
        /// Shared by every method here. OpenSQLDBConn opens it and CloseSQLDBConn closes and clears
        /// it; InsertVisionDataIntoDB also closes it but leaves it assigned.
        /// </summary>
        public SqlConnection m_DBConn;

        public SqlDataReader GetDBVisionData(string dbID)
        {
            SqlDataReader sqlDataReader;

            string err = string.Empty;
            string sqlStr = string.Empty;

            // The id goes in as a parameter, not spliced into the SQL text; a null id is sent as
            // an empty string.
            sqlStr = "SELECT * FROM VisionData WHERE VisionDataID = @visionDataID;";
            SqlParameter idParm = new SqlParameter("@visionDataID", System.Data.SqlDbType.VarChar);
            idParm.Value = dbID ?? string.Empty;
            // The returned reader keeps m_DBConn open, so the caller must finish reading and call
            // CloseSQLDBConn before another query can open the connection. A failed query yields
            // null.
            sqlDataReader = ExecuteSQLReaderCommand(sqlStr, err, idParm);
            if (!err.Equals(string.Empty))
            {
                sqlDataReader = null;
            }

            return (sqlDataReader);
        }

        public SqlConnection OpenSQLDBConn()
        {
            try
            {
                if (m_DBConn == null)
                {
                    m_DBConn = new SqlConnection(Properties.Settings.Default.SQLDBConn);
                }

                // Open throws if the connection is already open, and the catch turns that into a
                // null result, so each open must be paired with a close.
                m_DBConn.Open();
            }
            catch
            {
                // Any failure, including a malformed connection string, clears the field and
                // returns null instead of throwing.
                m_DBConn = null;
            }

            return m_DBConn;
        }

        /// <summary>
        /// err is a value parameter, so messages built here only feed the exception text and never
        /// reach the caller.
        /// </summary>
        public void UpdateVisionDataTable(string dbID, CVisionFeature vfObj, string err)
        {
            SqlConnection DBConn;

            string qStr = string.Empty;
            byte[] result = null;

            try
            {
                err = string.Empty;

                // Open DB Connection
                DBConn = OpenSQLDBConn();

                // -----------------------
                //  Insert data into SQL DB
                // -----------------------
                
                Image<Bgr, byte> img;
                StringBuilder sb;
                // One serializer instance handles all four images, and each image is written as
                // XML text into its own StringBuilder.
                XmlSerializer mySerializer = new XmlSerializer(typeof(Emgu.CV.Image<Bgr, byte>));

                // Image0
                if (vfObj.Image0 != null)
                {
                    // Only non-null images are serialized. A null image leaves its SerializedImage
                    // property as it was, and the insert sends that value, or an empty string if
                    // it is null.
                    img = (Image<Bgr, byte>)vfObj.Image0;
                    sb = new StringBuilder();
                    mySerializer.Serialize(new StringWriter(sb), img);
                    vfObj.SerializedImage0 = sb.ToString();
                }

                // Image1
                if (vfObj.Image1 != null)
                {
                    img = (Image<Bgr, byte>)vfObj.Image1;
                    sb = new StringBuilder();
                    mySerializer.Serialize(new StringWriter(sb), img);
                    vfObj.SerializedImage1 = sb.ToString();
                }

                // Image2
                if (vfObj.Image2 != null)
                {
                    img = (Image<Bgr, byte>)vfObj.Image2;
                    sb = new StringBuilder();
                    mySerializer.Serialize(new StringWriter(sb), img);
                    vfObj.SerializedImage2 = sb.ToString();
                }

                // Image3
                if (vfObj.Image3 != null)
                {
                    img = (Image<Bgr, byte>)vfObj.Image3;
                    sb = new StringBuilder();
                    mySerializer.Serialize(new StringWriter(sb), img);
                    vfObj.SerializedImage3 = sb.ToString();
                }

                // Insert the database information
                if (InsertVisionDataIntoDB(ref vfObj, DBConn, err) == 0)
                    throw new InvalidOperationException("CConnectDB::InsertVisionDataIntoDB - no row was inserted");

            }
            catch (Exception e)
            {
                // Every failure, a zero-row insert included, is rethrown as
                // InvalidOperationException with the inner exception attached. Example: if
                // OpenSQLDBConn returns null, InsertVisionDataIntoDB fails on CreateCommand and
                // returns 0, and the zero-row exception ends up here.
                err = err + ":" + e.Message; 
                throw new InvalidOperationException(err, e);
            }
        }

        /// <summary>
        /// Returns true when there was nothing to close, or when the close worked, and then err is
        /// null. On failure err carries the message, the result is false and m_DBConn stays
        /// assigned.
        /// </summary>
        public bool CloseSQLDBConn(ref string err)
        {
            bool bOut = false;

            if (m_DBConn != null)
            {
                try
                {
                    err = null;
                    m_DBConn.Close();
                    m_DBConn = null;
                    bOut = true;
                }
                catch (Exception e)
                {
                    err = "Error Message: " + e.Message;
                }
            }
            else bOut = true;

            return bOut;
        }

        /// <summary>
        /// err is passed by value, so the caller learns of a failure only through the null return.
        /// </summary>
        private SqlDataReader ExecuteSQLReaderCommand(string commandText, string err, params SqlParameter[] parameters)
        {
            SqlDataReader sqlDataReader = null;

            try
            {
                SqlCommand cmd;

                //
                //  Open the DB Connection and execute the command
                //	
                SqlConnection oDBConn = OpenSQLDBConn();

                // If OpenSQLDBConn returned null this line throws, and the catch turns that into a
                // null reader.
                cmd = oDBConn.CreateCommand();
                cmd.CommandType = System.Data.CommandType.Text;
                cmd.Connection = oDBConn;
                cmd.CommandText = commandText;
                if (parameters != null) cmd.Parameters.AddRange(parameters);
                // The connection is not closed here, because the reader needs it open until the
                // caller is done.
                sqlDataReader = cmd.ExecuteReader();

            }
            catch (Exception e)
            {
                err = "CConnectDB::ExecuteSQLReaderCommand - " + e.Message;
                sqlDataReader = null;
            }

            return( sqlDataReader);

        }

        private int InsertVisionDataIntoDB(ref CVisionFeature vfObj, SqlConnection oDBConn, string err)
        {
            SqlCommand cmd;
            int retVal = 0;

            try
            {
                const string CommandText = "INSERT INTO VisionData (VisionDataID, Feature, DeckLocation, ExpectedValue, Error, Image0, Image1, Image2, Image3) VALUES ( @visionDataID, @feature, @deckLocation, @expectedValue, @error, @image0, @image1, @image2, @image3)";

                cmd = new SqlCommand();
                cmd = oDBConn.CreateCommand();
                cmd.Connection = oDBConn;
                cmd.CommandText = CommandText;

                // @visionDataID
                SqlParameter sqlParm = new SqlParameter("@visionDataID", System.Data.SqlDbType.VarChar);
                // A fresh GUID string on each call means every call adds a new row and never
                // updates an existing one.
                sqlParm.Value = Guid.NewGuid().ToString();
                cmd.Parameters.Add(sqlParm);

                // @feature
                sqlParm = new SqlParameter("@feature", System.Data.SqlDbType.VarChar);
                sqlParm.Value = vfObj.Feature;
                cmd.Parameters.Add(sqlParm);

                // @deckLocation
                sqlParm = new SqlParameter("@deckLocation", System.Data.SqlDbType.VarChar);
                sqlParm.Value = vfObj.DeckLocation;
                cmd.Parameters.Add(sqlParm);

                // @expectedValue
                sqlParm = new SqlParameter("@expectedValue", System.Data.SqlDbType.VarChar);
                sqlParm.Value = vfObj.ExpectedOrActualValues;
                cmd.Parameters.Add(sqlParm);

                // @error
                sqlParm = new SqlParameter("@error", System.Data.SqlDbType.Int);
                sqlParm.Value = vfObj.ErrorFlag;
                cmd.Parameters.Add(sqlParm);

                // @image0
                sqlParm = new SqlParameter("@image0", System.Data.SqlDbType.Text);
                // Image columns get an empty string, not a database null, when no serialized image
                // exists.
                if (vfObj.SerializedImage0 == null)
                    sqlParm.Value = String.Empty;
                else
                    sqlParm.Value = vfObj.SerializedImage0;
                cmd.Parameters.Add(sqlParm);

                // @image1
                sqlParm = new SqlParameter("@image1", System.Data.SqlDbType.Text);
                if (vfObj.SerializedImage1 == null)
                    sqlParm.Value = String.Empty;
                else
                    sqlParm.Value = vfObj.SerializedImage1;
                cmd.Parameters.Add(sqlParm);

                // @image2
                sqlParm = new SqlParameter("@image2", System.Data.SqlDbType.Text);
                if (vfObj.SerializedImage2 == null)
                    sqlParm.Value = String.Empty;
                else
                    sqlParm.Value = vfObj.SerializedImage2;
                cmd.Parameters.Add(sqlParm);

                // @image3
                sqlParm = new SqlParameter("@image3", System.Data.SqlDbType.Text);
                if (vfObj.SerializedImage3 == null)
                    sqlParm.Value = String.Empty;
                else
                    sqlParm.Value = vfObj.SerializedImage3;
                cmd.Parameters.Add(sqlParm);

                // retVal is the affected row count, 1 for a successful insert, and it stays 0 if
                // anything above throws. The connection is then closed but stays in m_DBConn, so a
                // later OpenSQLDBConn reopens the same object. If the insert throws, the close is
                // skipped and the connection stays open.
                retVal = cmd.ExecuteNonQuery();
                
                // Close the DB connection                
                oDBConn.Close();

            }
            catch (Exception e)
            {
                // The message goes only into the local copy of err, and the caller sees the
                // failure as a return of 0.
                err = "CConnectDB::InsertVisionDataIntoDB - " + e.Message;
            }

            return retVal;
        }
    }
}
