/*
 * Maps one row of active_stations through NPoco attributes. Each Column string, not the property
 * name, picks the database column, so a property can be renamed freely but a column string cannot.
 * A row ties a station and product to the enterprise, practice, user, provider, location and
 * encounter in use, along with window and session details.
 */
using NPoco;
using System;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// The key is the pair station_id and product_id, so a station can hold one row per product.
    /// </summary>
    [TableName("active_stations")]
    [PrimaryKey("station_id,product_Id")]
    public class ActiveStations
    {

        [Column("station_id")]
        public string StationId { get; set; }

        [Column("enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column("practice_id")]
        public string PracticeId { get; set; }

        [Column("person_id")]
        public Guid? PersonId { get; set; }

        /// <summary>
        /// Holds the same int key as UserMaster.UserId.
        /// </summary>
        [Column("user_id")]
        public int UserId { get; set; }

        [Column("enc_id")]
        public Guid? EncounterId { get; set; }

        [Column("provider_id")]
        public Guid? ProviderId { get; set; }

        [Column("product_id")]
        public string ProductId { get; set; }

        [Column("location_id")]
        public Guid? LocationId { get; set; }

        [Column("encounter_date")]
        public string EncounterDate { get; set; }

        [Column("item_id")]
        public string ItemId { get; set; }

        [Column("os_user_name")]
        public string OsUserName { get; set; }

        [Column("hwnd")]
        public int? WindowHandle { get; set; }

        [Column("create_timestamp")]
        public DateTime CreateTimestamp { get; set; }

        [Column("modify_timestamp")]
        public DateTime ModifyTimestamp { get; set; }

        [Column("row_timestamp")]
        public byte[] RowTimestamp { get; set; }

        [Column("item_type")]
        public int? ItemType { get; set; }

        [Column("function_type")]
        public string FunctionType { get; set; }

        [Column("function_name")]
        public string FunctionName { get; set; }

        [Column("sso_object_id")]
        public string SsoObjectId { get; set; }

        [Column("jsession_id")]
        public string JSessionId { get; set; }
    }
}
