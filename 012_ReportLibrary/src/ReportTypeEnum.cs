/*
 * Two report kinds; Input is 0, so an unset value reads as Input.
 */
namespace ReportLibrary {
    public enum ReportTypeEnum {
        
        Input = 0,
        
        Output = 1,
    }
}
