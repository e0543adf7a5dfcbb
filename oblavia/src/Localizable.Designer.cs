namespace oblavia {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class Localizable {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Localizable() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("oblavia.Localizable", typeof(Localizable).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        public static string AbortCommitMessage {
            get {
                return ResourceManager.GetString("AbortCommitMessage", resourceCulture);
            }
        }
        
        public static string AbortCommitTitle {
            get {
                return ResourceManager.GetString("AbortCommitTitle", resourceCulture);
            }
        }
        
        public static string AbortImportMessage {
            get {
                return ResourceManager.GetString("AbortImportMessage", resourceCulture);
            }
        }
        
        public static string AbortImportTitle {
            get {
                return ResourceManager.GetString("AbortImportTitle", resourceCulture);
            }
        }
        
        public static string AbortUnfinishedImportMessage {
            get {
                return ResourceManager.GetString("AbortUnfinishedImportMessage", resourceCulture);
            }
        }
        
        public static string AbortUnfinishedImportTitle {
            get {
                return ResourceManager.GetString("AbortUnfinishedImportTitle", resourceCulture);
            }
        }
        
        public static string AbortUnresolvedConflictsMessage {
            get {
                return ResourceManager.GetString("AbortUnresolvedConflictsMessage", resourceCulture);
            }
        }
        
        public static string AbortUnresolvedConflictsTitle {
            get {
                return ResourceManager.GetString("AbortUnresolvedConflictsTitle", resourceCulture);
            }
        }
        
        public static string AddItemsError {
            get {
                return ResourceManager.GetString("AddItemsError", resourceCulture);
            }
        }
        
        public static string LanladorCannotDeleteDefaultLanguage {
            get {
                return ResourceManager.GetString("LanladorCannotDeleteDefaultLanguage", resourceCulture);
            }
        }
        
        public static string LanladorCategory {
            get {
                return ResourceManager.GetString("LanladorCategory", resourceCulture);
            }
        }
        
        public static string LanladorDatabaseNotFoundError {
            get {
                return ResourceManager.GetString("LanladorDatabaseNotFoundError", resourceCulture);
            }
        }
        
        public static string LanladorDeleteLanguageFormatted {
            get {
                return ResourceManager.GetString("LanladorDeleteLanguageFormatted", resourceCulture);
            }
        }
        
        public static string LanladorDeleteLanguageTitle {
            get {
                return ResourceManager.GetString("LanladorDeleteLanguageTitle", resourceCulture);
            }
        }
        
        public static string LanladorLanguageConflictTitle {
            get {
                return ResourceManager.GetString("LanladorLanguageConflictTitle", resourceCulture);
            }
        }
        
        public static string LanladorLanguageNameEmptyError {
            get {
                return ResourceManager.GetString("LanladorLanguageNameEmptyError", resourceCulture);
            }
        }
        
        public static string LanladorLanguagesReadOnly {
            get {
                return ResourceManager.GetString("LanladorLanguagesReadOnly", resourceCulture);
            }
        }
        
        public static string LanladorMissingRequiredError {
            get {
                return ResourceManager.GetString("LanladorMissingRequiredError", resourceCulture);
            }
        }
        
        public static string LanladorOverwriteLanguagePromptFormatted {
            get {
                return ResourceManager.GetString("LanladorOverwriteLanguagePromptFormatted", resourceCulture);
            }
        }
        
        public static string LanladorSearchEquipmentId {
            get {
                return ResourceManager.GetString("LanladorSearchEquipmentId", resourceCulture);
            }
        }
        
        public static string LanladorSearchProject {
            get {
                return ResourceManager.GetString("LanladorSearchProject", resourceCulture);
            }
        }
        
        public static string LanladorSelectLabelsToPrint {
            get {
                return ResourceManager.GetString("LanladorSelectLabelsToPrint", resourceCulture);
            }
        }
        
        public static string AllFilesFilter {
            get {
                return ResourceManager.GetString("AllFilesFilter", resourceCulture);
            }
        }
        
        public static string AllProjectsFilter {
            get {
                return ResourceManager.GetString("AllProjectsFilter", resourceCulture);
            }
        }
        
        public static string ArrowHeightTooSmallError {
            get {
                return ResourceManager.GetString("ArrowHeightTooSmallError", resourceCulture);
            }
        }
        
        public static string BarcodeDataTooLongError {
            get {
                return ResourceManager.GetString("BarcodeDataTooLongError", resourceCulture);
            }
        }
        
        public static string BarcodeNoDataError {
            get {
                return ResourceManager.GetString("BarcodeNoDataError", resourceCulture);
            }
        }
        
        public static string BarcodeTooBigError {
            get {
                return ResourceManager.GetString("BarcodeTooBigError", resourceCulture);
            }
        }
        
        public static string BarcodeWrongCharacterError {
            get {
                return ResourceManager.GetString("BarcodeWrongCharacterError", resourceCulture);
            }
        }
        
        public static string BMP {
            get {
                return ResourceManager.GetString("BMP", resourceCulture);
            }
        }
        
        public static string CannotOverwriteDefaultLanguages {
            get {
                return ResourceManager.GetString("CannotOverwriteDefaultLanguages", resourceCulture);
            }
        }
        
        public static string CasNumberHeader {
            get {
                return ResourceManager.GetString("CasNumberHeader", resourceCulture);
            }
        }
        
        public static string Centimeter {
            get {
                return ResourceManager.GetString("Centimeter", resourceCulture);
            }
        }
        
        public static string ChemicalNameError {
            get {
                return ResourceManager.GetString("ChemicalNameError", resourceCulture);
            }
        }
        
        public static string ChemicalNameHeader {
            get {
                return ResourceManager.GetString("ChemicalNameHeader", resourceCulture);
            }
        }
        
        public static string Comments {
            get {
                return ResourceManager.GetString("Comments", resourceCulture);
            }
        }
        
        public static string CommitCancelledFormatted {
            get {
                return ResourceManager.GetString("CommitCancelledFormatted", resourceCulture);
            }
        }
        
        public static string CommitFinished {
            get {
                return ResourceManager.GetString("CommitFinished", resourceCulture);
            }
        }
        
        public static string CommitingRecordFormatted {
            get {
                return ResourceManager.GetString("CommitingRecordFormatted", resourceCulture);
            }
        }
        
        public static string CommittingDataMessage {
            get {
                return ResourceManager.GetString("CommittingDataMessage", resourceCulture);
            }
        }
        
        public static string CommittingDataTitle {
            get {
                return ResourceManager.GetString("CommittingDataTitle", resourceCulture);
            }
        }
        
        public static string ConnectionErrorTitle {
            get {
                return ResourceManager.GetString("ConnectionErrorTitle", resourceCulture);
            }
        }
        
        public static string ConnectionStringEmpty {
            get {
                return ResourceManager.GetString("ConnectionStringEmpty", resourceCulture);
            }
        }
        
        public static string ConnectionSuccessMessage {
            get {
                return ResourceManager.GetString("ConnectionSuccessMessage", resourceCulture);
            }
        }
        
        public static string ConnectionSuccessTitle {
            get {
                return ResourceManager.GetString("ConnectionSuccessTitle", resourceCulture);
            }
        }
        
        public static string CouldNotTranslateTermFormatted {
            get {
                return ResourceManager.GetString("CouldNotTranslateTermFormatted", resourceCulture);
            }
        }
        
        public static string CsvFileDescription {
            get {
                return ResourceManager.GetString("CsvFileDescription", resourceCulture);
            }
        }
        
        public static string DatabaseConnectionFailed {
            get {
                return ResourceManager.GetString("DatabaseConnectionFailed", resourceCulture);
            }
        }
        
        public static string DatabaseError {
            get {
                return ResourceManager.GetString("DatabaseError", resourceCulture);
            }
        }
        
        public static string DataImportConflictsMessage {
            get {
                return ResourceManager.GetString("DataImportConflictsMessage", resourceCulture);
            }
        }
        
        public static string DataImportConflictsTitle {
            get {
                return ResourceManager.GetString("DataImportConflictsTitle", resourceCulture);
            }
        }
        
        public static string DataImportRenameIdMessage {
            get {
                return ResourceManager.GetString("DataImportRenameIdMessage", resourceCulture);
            }
        }
        
        public static string DataImportStagingFinished {
            get {
                return ResourceManager.GetString("DataImportStagingFinished", resourceCulture);
            }
        }
        
        public static string DataImportStep1Formatted {
            get {
                return ResourceManager.GetString("DataImportStep1Formatted", resourceCulture);
            }
        }
        
        public static string DataImportStep2Formatted {
            get {
                return ResourceManager.GetString("DataImportStep2Formatted", resourceCulture);
            }
        }
        
        public static string DataImportStep3Formatted {
            get {
                return ResourceManager.GetString("DataImportStep3Formatted", resourceCulture);
            }
        }
        
        public static string DataLoadingErrorFormatted {
            get {
                return ResourceManager.GetString("DataLoadingErrorFormatted", resourceCulture);
            }
        }
        
        public static string DateOfAssessmentPrompt {
            get {
                return ResourceManager.GetString("DateOfAssessmentPrompt", resourceCulture);
            }
        }
        
        public static string DeleteRecordConfirmFormatted {
            get {
                return ResourceManager.GetString("DeleteRecordConfirmFormatted", resourceCulture);
            }
        }
        
        public static string DiscernDatabaseFromExtensionFailed {
            get {
                return ResourceManager.GetString("DiscernDatabaseFromExtensionFailed", resourceCulture);
            }
        }
        
        public static string Document {
            get {
                return ResourceManager.GetString("Document", resourceCulture);
            }
        }
        
        public static string DuplicateEquipmentIdPrompt {
            get {
                return ResourceManager.GetString("DuplicateEquipmentIdPrompt", resourceCulture);
            }
        }
        
        public static string DuplicateItemsErrorFormatted {
            get {
                return ResourceManager.GetString("DuplicateItemsErrorFormatted", resourceCulture);
            }
        }
        
        public static string DuplicatePpeError {
            get {
                return ResourceManager.GetString("DuplicatePpeError", resourceCulture);
            }
        }
        
        public static string EquipmentNameError {
            get {
                return ResourceManager.GetString("EquipmentNameError", resourceCulture);
            }
        }
        
        public static string FileFilterFormatted {
            get {
                return ResourceManager.GetString("FileFilterFormatted", resourceCulture);
            }
        }
        
        public static string FirstRowHeadersPrompt {
            get {
                return ResourceManager.GetString("FirstRowHeadersPrompt", resourceCulture);
            }
        }
        
        public static string FirstRowHeadersTitle {
            get {
                return ResourceManager.GetString("FirstRowHeadersTitle", resourceCulture);
            }
        }
        
        public static string GIF {
            get {
                return ResourceManager.GetString("GIF", resourceCulture);
            }
        }
        
        public static string HealthHazardSelection {
            get {
                return ResourceManager.GetString("HealthHazardSelection", resourceCulture);
            }
        }
        
        public static string HundredthInch {
            get {
                return ResourceManager.GetString("HundredthInch", resourceCulture);
            }
        }
        
        public static string ICO {
            get {
                return ResourceManager.GetString("ICO", resourceCulture);
            }
        }
        
        public static string ImageFiles {
            get {
                return ResourceManager.GetString("ImageFiles", resourceCulture);
            }
        }
        
        public static string ImportedRecordsFormatted {
            get {
                return ResourceManager.GetString("ImportedRecordsFormatted", resourceCulture);
            }
        }
        
        public static string ImportingDataMessage {
            get {
                return ResourceManager.GetString("ImportingDataMessage", resourceCulture);
            }
        }
        
        public static string ImportingDataTitle {
            get {
                return ResourceManager.GetString("ImportingDataTitle", resourceCulture);
            }
        }
        
        public static string Inch {
            get {
                return ResourceManager.GetString("Inch", resourceCulture);
            }
        }
        
        public static string InputNewIdPrompt {
            get {
                return ResourceManager.GetString("InputNewIdPrompt", resourceCulture);
            }
        }
        
        public static string InvalidDatabaseConnectionFailed {
            get {
                return ResourceManager.GetString("InvalidDatabaseConnectionFailed", resourceCulture);
            }
        }
        
        public static string InvalidDateFormat {
            get {
                return ResourceManager.GetString("InvalidDateFormat", resourceCulture);
            }
        }
        
        public static string InvalidDateOfAssessmentError {
            get {
                return ResourceManager.GetString("InvalidDateOfAssessmentError", resourceCulture);
            }
        }
        
        public static string InvalidOdbcConnectionStringError {
            get {
                return ResourceManager.GetString("InvalidOdbcConnectionStringError", resourceCulture);
            }
        }
        
        public static string InvalidOdbcDsnError {
            get {
                return ResourceManager.GetString("InvalidOdbcDsnError", resourceCulture);
            }
        }
        
        public static string ItemsTooLongErrorFormatted {
            get {
                return ResourceManager.GetString("ItemsTooLongErrorFormatted", resourceCulture);
            }
        }
        
        public static string JPEG {
            get {
                return ResourceManager.GetString("JPEG", resourceCulture);
            }
        }
        
        public static string LabelMaxExceededError {
            get {
                return ResourceManager.GetString("LabelMaxExceededError", resourceCulture);
            }
        }
        
        public static string MaxFieldLengthExceededFormatted {
            get {
                return ResourceManager.GetString("MaxFieldLengthExceededFormatted", resourceCulture);
            }
        }
        
        public static string MaxSymbolsFormatted {
            get {
                return ResourceManager.GetString("MaxSymbolsFormatted", resourceCulture);
            }
        }
        
        public static string MdbFileDescription {
            get {
                return ResourceManager.GetString("MdbFileDescription", resourceCulture);
            }
        }
        
        public static string Metafile {
            get {
                return ResourceManager.GetString("Metafile", resourceCulture);
            }
        }
        
        public static string Millimeter {
            get {
                return ResourceManager.GetString("Millimeter", resourceCulture);
            }
        }
        
        public static string MissingEquipmentIdError {
            get {
                return ResourceManager.GetString("MissingEquipmentIdError", resourceCulture);
            }
        }
        
        public static string MissingEquipmentIdPrompt {
            get {
                return ResourceManager.GetString("MissingEquipmentIdPrompt", resourceCulture);
            }
        }
        
        public static string Name {
            get {
                return ResourceManager.GetString("Name", resourceCulture);
            }
        }
        
        public static string NfpaCasNumber {
            get {
                return ResourceManager.GetString("NfpaCasNumber", resourceCulture);
            }
        }
        
        public static string NfpaChemicalName {
            get {
                return ResourceManager.GetString("NfpaChemicalName", resourceCulture);
            }
        }
        
        public static string NfpaDatabaseNotFoundError {
            get {
                return ResourceManager.GetString("NfpaDatabaseNotFoundError", resourceCulture);
            }
        }
        
        public static string NfpaRtkLanguageWarning {
            get {
                return ResourceManager.GetString("NfpaRtkLanguageWarning", resourceCulture);
            }
        }
        
        public static string NfpaSelectChemicalsToPrint {
            get {
                return ResourceManager.GetString("NfpaSelectChemicalsToPrint", resourceCulture);
            }
        }
        
        public static string NfpaSignalWord {
            get {
                return ResourceManager.GetString("NfpaSignalWord", resourceCulture);
            }
        }
        
        public static string NoPagesInRangeError {
            get {
                return ResourceManager.GetString("NoPagesInRangeError", resourceCulture);
            }
        }
        
        public static string OdbcDescription {
            get {
                return ResourceManager.GetString("OdbcDescription", resourceCulture);
            }
        }
        
        public static string OperationCanceled {
            get {
                return ResourceManager.GetString("OperationCanceled", resourceCulture);
            }
        }
        
        public static string OrganHazardSelection {
            get {
                return ResourceManager.GetString("OrganHazardSelection", resourceCulture);
            }
        }
        
        public static string Others {
            get {
                return ResourceManager.GetString("Others", resourceCulture);
            }
        }
        
        public static string OutOfOrderError {
            get {
                return ResourceManager.GetString("OutOfOrderError", resourceCulture);
            }
        }
        
        public static string OverlapTooLargeError {
            get {
                return ResourceManager.GetString("OverlapTooLargeError", resourceCulture);
            }
        }
        
        public static string OverwriteExistingRecordPrompt {
            get {
                return ResourceManager.GetString("OverwriteExistingRecordPrompt", resourceCulture);
            }
        }
        
        public static string PerInch {
            get {
                return ResourceManager.GetString("PerInch", resourceCulture);
            }
        }
        
        public static string Pixel {
            get {
                return ResourceManager.GetString("Pixel", resourceCulture);
            }
        }
        
        public static string PNG {
            get {
                return ResourceManager.GetString("PNG", resourceCulture);
            }
        }
        
        public static string Point {
            get {
                return ResourceManager.GetString("Point", resourceCulture);
            }
        }
        
        public static string PpeCategory {
            get {
                return ResourceManager.GetString("PpeCategory", resourceCulture);
            }
        }
        
        public static string PpeNoNameError {
            get {
                return ResourceManager.GetString("PpeNoNameError", resourceCulture);
            }
        }
        
        public static string PpeOverflowError {
            get {
                return ResourceManager.GetString("PpeOverflowError", resourceCulture);
            }
        }
        
        public static string PrintAllFormatted {
            get {
                return ResourceManager.GetString("PrintAllFormatted", resourceCulture);
            }
        }
        
        public static string PrintError {
            get {
                return ResourceManager.GetString("PrintError", resourceCulture);
            }
        }
        
        public static string PrintNoLabelError {
            get {
                return ResourceManager.GetString("PrintNoLabelError", resourceCulture);
            }
        }
        
        public static string PrintPreviewError {
            get {
                return ResourceManager.GetString("PrintPreviewError", resourceCulture);
            }
        }
        
        public static string PrintSheetDeleteCustomEntry {
            get {
                return ResourceManager.GetString("PrintSheetDeleteCustomEntry", resourceCulture);
            }
        }
        
        public static string RecordConflict {
            get {
                return ResourceManager.GetString("RecordConflict", resourceCulture);
            }
        }
        
        public static string RecordIndexFormatted {
            get {
                return ResourceManager.GetString("RecordIndexFormatted", resourceCulture);
            }
        }
        
        public static string RequiredFields {
            get {
                return ResourceManager.GetString("RequiredFields", resourceCulture);
            }
        }
        
        public static string SaveChangesPrompt {
            get {
                return ResourceManager.GetString("SaveChangesPrompt", resourceCulture);
            }
        }
        
        public static string SelectColumnsErrorTitle {
            get {
                return ResourceManager.GetString("SelectColumnsErrorTitle", resourceCulture);
            }
        }
        
        public static string SelectedPagesOutsideRangeError {
            get {
                return ResourceManager.GetString("SelectedPagesOutsideRangeError", resourceCulture);
            }
        }
        
        public static string SelectRowBeforeIgnoreMessage {
            get {
                return ResourceManager.GetString("SelectRowBeforeIgnoreMessage", resourceCulture);
            }
        }
        
        public static string SelectRowBeforeOverwriteMessage {
            get {
                return ResourceManager.GetString("SelectRowBeforeOverwriteMessage", resourceCulture);
            }
        }
        
        public static string SelectRowBeforeRenameMessage {
            get {
                return ResourceManager.GetString("SelectRowBeforeRenameMessage", resourceCulture);
            }
        }
        
        public static string SelectRowBeforeTitle {
            get {
                return ResourceManager.GetString("SelectRowBeforeTitle", resourceCulture);
            }
        }
        
        public static string SignalWordError {
            get {
                return ResourceManager.GetString("SignalWordError", resourceCulture);
            }
        }
        
        public static string SignalWordHeader {
            get {
                return ResourceManager.GetString("SignalWordHeader", resourceCulture);
            }
        }
        
        public static string SizeFormatted {
            get {
                return ResourceManager.GetString("SizeFormatted", resourceCulture);
            }
        }
        
        public static string SpecifyDataFileMessage {
            get {
                return ResourceManager.GetString("SpecifyDataFileMessage", resourceCulture);
            }
        }
        
        public static string SpecifyDataFileTitle {
            get {
                return ResourceManager.GetString("SpecifyDataFileTitle", resourceCulture);
            }
        }
        
        public static string SpecifyEquipmentIdFieldError {
            get {
                return ResourceManager.GetString("SpecifyEquipmentIdFieldError", resourceCulture);
            }
        }

        public static string SqlCeUnsupportedOnLinuxError
        {
            get
            {
                return ResourceManager.GetString("SqlCeUnsupportedOnLinuxError", resourceCulture);
            }
        }
        
        public static string SVG {
            get {
                return ResourceManager.GetString("SVG", resourceCulture);
            }
        }
        
        public static string TIFF {
            get {
                return ResourceManager.GetString("TIFF", resourceCulture);
            }
        }
        
        public static string UnresolvedConflictsMessage {
            get {
                return ResourceManager.GetString("UnresolvedConflictsMessage", resourceCulture);
            }
        }
        
        public static string UnresolvedConflictsTitle {
            get {
                return ResourceManager.GetString("UnresolvedConflictsTitle", resourceCulture);
            }
        }
        
        public static string UseNextTabFormatted {
            get {
                return ResourceManager.GetString("UseNextTabFormatted", resourceCulture);
            }
        }
        
        public static string WidthHeightTooSmallError {
            get {
                return ResourceManager.GetString("WidthHeightTooSmallError", resourceCulture);
            }
        }
        
        public static string WrapSizeTooSmallError {
            get {
                return ResourceManager.GetString("WrapSizeTooSmallError", resourceCulture);
            }
        }
        
        public static string XlsFileDescription {
            get {
                return ResourceManager.GetString("XlsFileDescription", resourceCulture);
            }
        }
        
        public static string XlsxFileDescription {
            get {
                return ResourceManager.GetString("XlsxFileDescription", resourceCulture);
            }
        }
        
        public static string ZeroWidthError {
            get {
                return ResourceManager.GetString("ZeroWidthError", resourceCulture);
            }
        }
        
        public static string ZeroWidthHeightError {
            get {
                return ResourceManager.GetString("ZeroWidthHeightError", resourceCulture);
            }
        }
    }
}
