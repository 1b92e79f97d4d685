    /// <summary>
    /// Turns an ErrorCategorys value into a fixed integer code through a single switch, with no
    /// state and no other dependencies. The codes are not contiguous: the listed cases use 10–12,
    /// 15–18, 20–29, 32, 40, 50–52 and 60–62, leaving values such as 13, 19, 30 and 31 unassigned
    /// here. Any category without a case, including an integer cast to ErrorCategorys that names no
    /// member, falls to the default and yields 0, a value that no listed case returns.
    /// </summary>
    public static class ErrorCategory
    {
        /// <summary>
        /// The result depends only on the case label: for example, SECURITY_VALIDATE_EXCEPTION
        /// returns 27 and REPORT_PRE_VALIDATE_EXCEPTION returns 60. A member added to
        /// ErrorCategorys without a case here maps to 0.
        /// </summary>
        public static int getErrorCategory(ErrorCategorys op)
        {
            ErrorCategorys x = op;
            switch (x)
            {
                case ErrorCategorys.FRONT_END_EXCEPTION:
                    return 10;
                case ErrorCategorys.FRONT_END_SERIALIZING_EXCEPTION:
                    return 11;
                case ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION:
                    return 12;
                case ErrorCategorys.AUTHENTICATION_EXCEPTION:
                    return 15;
                case ErrorCategorys.CHANGE_PASSWORD_EXCEPTION:
                    return 16;
                case ErrorCategorys.RESET_PASSWORD_EXCEPTION:
                    return 17;
                case ErrorCategorys.LOGOUT_EXCEPTION:
                    return 18;
                case ErrorCategorys.BASIC_PRE_VALIDATE_EXCEPTION:
                    return 20;
                case ErrorCategorys.BASIC_VALIDATION_EXCEPTION:
                    return 21;
                case ErrorCategorys.BASIC_POST_VALIDATE_EXCEPTION:
                    return 22;
                case ErrorCategorys.AUTHARIZATION_PRE_VALIDATE_EXCEPTION:
                    return 23;
                case ErrorCategorys.AUTHARIZATION_VALIDATE_EXCEPTION:
                    return 24;
                case ErrorCategorys.AUTHARIZATION_POST_VALIDATE_EXCEPTION:
                    return 25;
                case ErrorCategorys.SECURITY_PRE_VALIDATE_EXCEPTION:
                    return 26;
                case ErrorCategorys.SECURITY_VALIDATE_EXCEPTION:
                    return 27;
                case ErrorCategorys.SECURITY_POST_VALIDATE_EXCEPTION:
                    return 28;
                case ErrorCategorys.PORTFOLIO_PROCESS_EXCEPTION:
                    return 29;
                case ErrorCategorys.ORDER_PERSISTANT_PROCESS_EXCEPTION:
                    return 32;
                case ErrorCategorys.OMS_SYSTEM_EXCEPTION:
                    return 40;
                case ErrorCategorys.BACKEND_MESSAGE_MAPPER_EXCEPTION:
                    return 50;
                case ErrorCategorys.ORDERREPLY_PERSIST_PROCESS_EXCEPTION:
                    return 51;
                case ErrorCategorys.ORDERSTATUS_MESSAGE_MAPPER_EXCEPTION:
                    return 52;
                case ErrorCategorys.REPORT_PRE_VALIDATE_EXCEPTION:
                    return 60;
                case ErrorCategorys.REPORT_VALIDATE_EXCEPTION:
                    return 61;
                case ErrorCategorys.REPORT_POST_VALIDATE_EXCEPTION:
                    return 62;
                // 0 is kept as the fallback; since no listed case returns it, it alone marks an
                // unmapped value.
                default:
                    return 0;
            }
        }


    }
