-- Bookings of the physiotherapy machines, as PhysioBLL.GetAppointmentForMachine reads them.
CREATE TABLE IF NOT EXISTS PHYSIO_BOOKING (
    BOOK_ID      serial PRIMARY KEY,
    MACH_CODE    varchar(20)  NOT NULL,
    BOOK_DATE    date         NOT NULL,
    BOOK_FRMTIME timestamp    NOT NULL,
    BOOK_TOTIME  timestamp    NOT NULL,
    PT_NO        varchar(20),
    PTC_PREFIX   varchar(20),
    PTC_NAME     varchar(100) NOT NULL,
    PTC_CONFIRM  char(1)      NOT NULL DEFAULT 'N',
    BOOK_CANCEL  char(1)      NOT NULL DEFAULT 'N',
    PROCNAME     varchar(100),
    REMARKS      varchar(200)
);
