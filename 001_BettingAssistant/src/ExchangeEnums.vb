''' <summary>
''' Named integer codes for bet, market and login states and for the error and result outcomes of
''' each call, with every member pinned to an explicit number. The explicit numbers are what survive
''' a cast to or from Integer, so reordering members does not change their values. In 13 of the 14
''' enums that have an OK member it is 0, so OK is what an unset variable of those types holds.
''' </summary>
Public Enum BetCategoryTypeEnum
    E = 0
    M = 1
    L = 2
    NONE = 3
End Enum

''' <summary>
''' NONE is 0 here, so an unset value reads as NONE. In BetCategoryTypeEnum above, NONE is 3 and the
''' default 0 is E.
''' </summary>
Public Enum BetPersistenceTypeEnum
    NONE = 0
    IP = 1
    SP = 2
End Enum

''' <summary>
''' Values run 0 to 6 with no gaps. A cast from an Integer outside that range still succeeds and
''' gives an unnamed value, so check raw numbers with [Enum].IsDefined.
''' </summary>
Public Enum BetStatusEnum
    U = 0
    M = 1
    S = 2
    C = 3
    V = 4
    L = 5
    MU = 6
End Enum

''' <summary>
''' Only two members, and B is 0, so an unset variable of this type is B.
''' </summary>
Public Enum BetTypeEnum
    B = 0
    L = 1
End Enum

Public Enum CancelBetsByMarketErrorEnum
    OK = 0
    INVALID_NUMBER_OF_MARKETS = 1
    API_ERROR = 2
End Enum

Public Enum CancelBetsByMarketResultEnum
    OK = 0
    MARKET_STATUS_INVALID = 1
    UNKNOWN_ERROR = 2
    INVALID_MARKET = 3
    NO_UNMATCHED_BETS = 4
    INPLAY_FORBIDDEN = 5
    FROM_COUNTRY_FORBIDDEN = 6
    INPLAY_FROM_COUNTRY_FORBIDDEN = 7
    SITE_UPGRADE = 8
    BET_NOT_CANCELLED = 9
End Enum

Public Enum CancelBetsErrorEnum
    OK = 0
    BET_IN_PROGRESS = 1
    BBM_DAEMON_NOT_AVAILABLE = 2
    INVALID_NUMER_OF_CANCELLATIONS = 3
    MARKET_TYPE_NOT_SUPPORTED = 4
    MARKET_STATUS_INVALID = 5
    MARKET_IDS_DONT_MATCH = 6
    INVALID_MARKET_ID = 7
    API_ERROR = 8
    INVALID_PROFIT_RATIO = 9
End Enum

Public Enum CancelBetsResultEnum
    OK = 0
    BET_IN_PROGRESS = 1
    BBM_DAEMON_NOT_AVAILABLE = 2
    INVALID_BET_ID = 3
    UNKNOWN_ERROR = 4
    TAKEN_OR_LAPSED = 5
    REMAINING_CANCELLED = 6
    INPLAY_FORBIDDEN = 7
    FROM_COUNTRY_FORBIDDEN = 8
    INPLAY_FROM_COUNTRY_FORBIDDEN = 9
    SITE_UPGRADE = 10
    BET_NOT_CANCELLED = 11
    BSP_BETS_CANNOT_BE_CANCELLED = 12
    INVALID_PROFIT_RATIO = 13
End Enum

Public Enum GetAccountFundsErrorEnum
    OK = 0
    EXPOSURE_CALC_IN_PROGRESS = 1
    API_ERROR = 2
End Enum

Public Enum GetBetErrorEnum
    OK = 0
    MARKET_TYPE_NOT_SUPPORTED = 1
    BET_ID_INVALID = 2
    NO_RESULTS = 3
    API_ERROR = 4
    INVALID_LOCALE_DEFAULTING_TO_ENGLISH = 5
End Enum

Public Enum GetEventsErrorEnum
    OK = 0
    INVALID_EVENT_ID = 1
    NO_RESULTS = 2
    INVALID_LOCALE_DEFAULTING_TO_ENGLISH = 3
    API_ERROR = 4
End Enum

Public Enum GetMarketErrorEnum
    OK = 0
    INVALID_MARKET = 1
    MARKET_TYPE_NOT_SUPPORTED = 2
    INVALID_LOCALE_DEFAULTING_TO_ENGLISH = 3
    API_ERROR = 4
End Enum

''' <summary>
''' OK is 2 here rather than 0, so a zero or unset value reads as INVALID_MARKET. Test against the
''' named member, never against 0.
''' </summary>
Public Enum GetMarketProfitAndLossErrorEnum
    INVALID_MARKET = 0
    UNSUPPORTED_MARKET_TYPE = 1
    OK = 2
    MARKET_CLOSED = 3
    INVALID_LOCALE_DEFAULTING_TO_ENGLISH = 4
    API_ERROR = 5
End Enum

Public Enum LoginErrorEnum
    OK = 0
    OK_MESSAGES = 1
    FAILED_MESSAGE = 2
    INVALID_USERNAME_OR_PASSWORD = 3
    USER_NOT_ACCOUNT_OWNER = 4
    INVALID_VENDOR_SOFTWARE_ID = 5
    INVALID_PRODUCT = 6
    INVALID_LOCATION = 7
    LOGIN_FAILED_ACCOUNT_LOCKED = 8
    ACCOUNT_SUSPENDED = 9
    T_AND_C_ACCEPTANCE_REQUIRED = 10
    POKER_T_AND_C_ACCEPTANCE_REQUIRED = 11
    LOGIN_REQUIRE_TERMS_AND_CONDITIONS_ACCEPTANCE = 12
    LOGIN_UNAUTHORIZED = 13
    ACCOUNT_CLOSED = 14
    LOGIN_RESTRICTED_LOCATION = 15
    API_ERROR = 16
    AWAITING_ACTIVATION = 17
    STILL_AWAITING_ACTIVATION = 18
    ''' <summary>
    ''' SUCCESS is an alias holding the same value 0 as OK. The two compare equal and parsing either
    ''' name yields 0, while ToString on that value may return either name.
    ''' </summary>
    SUCCESS = OK
End Enum

''' <summary>
''' ACTIVE is 0, so an unset status variable reads as ACTIVE rather than as any inactive state.
''' </summary>
Public Enum MarketStatusEnum
    ACTIVE = 0
    INACTIVE = 1
    CLOSED = 2
    SUSPENDED = 3
End Enum

''' <summary>
''' NOT_APPLICABLE is 4, so the default 0 of an unset variable is O, not NOT_APPLICABLE.
''' </summary>
Public Enum MarketTypeEnum
    O = 0
    L = 1
    R = 2
    A = 3
    NOT_APPLICABLE = 4
End Enum

Public Enum MarketTypeVariantEnum
    D = 0
    ASL = 1
    ADL = 2
    COUP = 3
End Enum

Public Enum PlaceBetsErrorEnum
    OK = 0
    BETWEEN_1_AND_60_BETS_REQUIRED = 1
    EVENT_INACTIVE = 2
    EVENT_CLOSED = 3
    EVENT_SUSPENDED = 4
    ACCOUNT_CLOSED = 5
    ACCOUNT_SUSPENDED = 6
    AUTHORISATION_PENDING = 7
    INTERNAL_ERROR = 8
    SITE_UPGRADE = 9
    BACK_LAY_COMBINATION = 10
    INVALID_MARKET = 11
    MARKET_TYPE_NOT_SUPPORTED = 12
    DIFFERING_MARKETS = 13
    FROM_COUNTRY_FORBIDDEN = 14
    ACCOUNT_IS_EXCLUDED = 15
    BET_IN_PROGRESS = 16
    BBM_DAEMON_NOT_AVAILABLE = 17
    BSP_BETTING_NOT_SUPPORTED = 18
    API_ERROR = 19
    TIMEOUT_ERROR = 20
End Enum

Public Enum PlaceBetsResultEnum
    OK = 0
    UNKNOWN_ERROR = 1
    UNKNOWN = 2
    LOSS_LIMIT_EXCEEDED = 3
    INVALID_SELECTION = 4
    INVALID_PERSISTENCE = 5
    EXPOSURE_OR_AVAILABLE_BALANCE_EXCEEDED = 6
    CANNOT_ACCEPT_BET = 7
    BET_IN_PROGRESS = 8
    ACCOUNT_SUSPENDED = 9
    TIMEOUT_ERROR = 10
    SELECTION_REMOVED = 11
    INVALID_SIZE = 12
    INVALID_PRICE = 13
    INVALID_MARKET = 14
    INVALID_BET_TYPE = 15
    EVENT_CLOSED = 16
    BSP_BETTING_NOT_ALLOWED = 17
    BBM_DAEMON_NOT_AVAILABLE = 18
End Enum

Public Enum UpdateBetsErrorEnum
    OK = 0
    API_ERROR = 1
End Enum

Public Enum UpdateBetsResultEnum
    OK = 0
    NEW_BET_SUBMITTED_SUCCESSFULLY = 1
    UNKNOWN = 2
    REMAINING_SIZE_CANCELLED = 3
    PERSISTENCE_MODIFICATION_SUCCESS = 4
    OK_REMAINING_CANCELLED = 5
    BET_TAKEN_OR_LAPSED = 6
End Enum
