-- Transaction locks that the billing screens take, one row a lock; lock_type is 1 to 13, the
-- values of the Transaction Lock screen's select. opn_orasid is the backend pid of the database
-- session that holds the lock.
CREATE TABLE IF NOT EXISTS trans_lock (
    lock_type integer NOT NULL,
    ho_code text NOT NULL,
    ops_processdt timestamp NOT NULL DEFAULT now(),
    opn_orasid integer NOT NULL,
    opn_oraserial integer NOT NULL DEFAULT 0,
    opc_machine text NOT NULL DEFAULT '',
    opc_osuser text NOT NULL DEFAULT '',
    uscalias text NOT NULL DEFAULT '',
    docalias text NOT NULL DEFAULT '',
    op_no text NOT NULL DEFAULT '',
    pt_no text NOT NULL DEFAULT '',
    do_code text NOT NULL DEFAULT '',
    vsc_slnouniq bigserial,
    trc_screen text NOT NULL DEFAULT '',
    trc_websessionid text NOT NULL DEFAULT ''
);
