-- One bill line a row: the tests billed to a patient.
CREATE TABLE testbill (
    pt_no varchar(20) NOT NULL,
    prddate timestamp NOT NULL,
    pdcdesc varchar(200) NOT NULL,
    prnqty integer NOT NULL,
    docname varchar(100),
    mark varchar(50)
);
