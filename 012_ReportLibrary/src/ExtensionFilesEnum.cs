/*
 * Three file extension names in lowercase; accdb is 0, so it is the default.
 */
namespace ReportLibrary {
    public enum ExtensionFilesEnum {
        
        accdb = 0,
        
        xls = 1,
        
        xlsx = 2,
    }
}
