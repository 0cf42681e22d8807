/*
 * Property bag for uploading a serialized game report. It carries the game id, file text, status,
 * uploader, version and two code strings, all unvalidated.
 */
namespace IHBase
{
    public class GameReportUploadObject
    {
        #region Properties
        public int GameId { get; set; }
        public string SerializedData { get; set; }
        public string UploadedFileString { get; set; }
        public int Status { get; set; }
        public string UploadUsername { get; set; }
        public string EgrepVersion { get; set; }
        public string BlueCode { get; set; }
        public string RedCode { get; set; }
        public string JsonEnabled { get; set; }
        #endregion
    }
}
