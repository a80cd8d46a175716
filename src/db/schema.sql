-- The blood bank's requests, the bags issued against them and the bags returned.
CREATE TABLE blood_request (
    br_code      varchar(20) PRIMARY KEY,
    pt_no        varchar(20) NOT NULL,
    mh_code      varchar(10) NOT NULL,
    requested_at timestamp,
    doctor       varchar(100) NOT NULL,
    component    varchar(20) NOT NULL,
    units        integer NOT NULL
);

CREATE TABLE issued_bag (
    bag_no    varchar(20) PRIMARY KEY,
    br_code   varchar(20) NOT NULL REFERENCES blood_request,
    component varchar(20) NOT NULL,
    pints     integer NOT NULL
);

CREATE TABLE bag_return (
    bag_no      varchar(20) PRIMARY KEY REFERENCES issued_bag,
    br_code     varchar(20) NOT NULL REFERENCES blood_request,
    status      varchar(2) NOT NULL,
    wastage_qty numeric(8, 2) NOT NULL,
    thawing_hr  smallint,
    thawing_min smallint,
    remarks     varchar(500) NOT NULL,
    return_date date NOT NULL,
    entry_date  date NOT NULL,
    mh_code     varchar(10) NOT NULL,
    us_code     varchar(20) NOT NULL
);
