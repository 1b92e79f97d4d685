/// <summary>
/// Lists the categories an error can be filed under, grouped by stage: front end, authentication,
/// basic, authorization, security, portfolio, server and report, with basic, authorization,
/// security and report each split into pre-validate, validate and post-validate steps. No member
/// has an explicit value, so numbers run from 0 in declaration order, and inserting a member shifts
/// every later one.
/// </summary>
public enum ErrorCategorys
{
    FRONT_END_EXCEPTION,
    FRONT_END_SERIALIZING_EXCEPTION,
    FRONT_END_VALIDATION_EXCEPTION,
    /** Authentication*/
    AUTHENTICATION_EXCEPTION,
    CHANGE_PASSWORD_EXCEPTION,
    RESET_PASSWORD_EXCEPTION,
    LOGOUT_EXCEPTION,
    /**    Basic     *********/
    BASIC_PRE_VALIDATE_EXCEPTION,
    BASIC_VALIDATION_EXCEPTION,
    BASIC_POST_VALIDATE_EXCEPTION,
    /**    Autharization     *********/
    AUTHARIZATION_PRE_VALIDATE_EXCEPTION,
    AUTHARIZATION_VALIDATE_EXCEPTION,
    AUTHARIZATION_POST_VALIDATE_EXCEPTION,


    /**    Security     *********/
    SECURITY_PRE_VALIDATE_EXCEPTION,
    SECURITY_VALIDATE_EXCEPTION,
    SECURITY_POST_VALIDATE_EXCEPTION,

    /**    Portfolio Validation     *********/
    PORTFOLIO_PROCESS_EXCEPTION,

    /**    Server     *********/
    ORDER_PERSISTANT_PROCESS_EXCEPTION,
    OMS_SYSTEM_EXCEPTION,
    BACKEND_MESSAGE_MAPPER_EXCEPTION,
    ORDERREPLY_PERSIST_PROCESS_EXCEPTION,

    ORDERSTATUS_MESSAGE_MAPPER_EXCEPTION,

    /**    Report     *********/
    REPORT_PRE_VALIDATE_EXCEPTION,
    REPORT_VALIDATE_EXCEPTION,
    REPORT_POST_VALIDATE_EXCEPTION,

}
