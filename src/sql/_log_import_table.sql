-- The import log that basPostgreSQL.pINSERTlogImportTable writes to. Create it once in the database:
--   psql -h <host> -p <port> -U <user> -d <database> -f src/sql/_log_import_table.sql
CREATE TABLE _log_import_table (
      table_name      varchar(100)
    , ymdtime         timestamp with time zone
    , prg_id          varchar(50)
    , prg_name        varchar(100)
    , count_import    bigint
    , count_db_insert bigint
    , count_db_update bigint
    , ymd_start       date
    , ymd_end         date
    , trn_second      bigint
    , status_flg      integer
    , status_msg      text
    , sum_name        varchar(100)
    , sum_num_db      bigint
    , sum_num_input   bigint
    , delflg          integer
    , iymd            integer
    , itanto          varchar(8)
    , uymd            integer
    , utanto          varchar(8)
    , upgid           varchar(8)
);
