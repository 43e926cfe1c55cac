/*
 * Two header kinds; Float is 0, so an unset value reads as Float.
 */
namespace ReportLibrary {
    public enum ExcelHeaderTypeEnum {
        
        Float = 0,
        
        Char = 1,
    }
}
